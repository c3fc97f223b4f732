' Stand-in for NationalInstruments.VisaNS, the NI-VISA driver through which the program talks to a
' spectrum analyzer attached by USB. No VISA driver or USB instrument can be had on these machines:
' the resource manager finds no instrument, and opening a resource that is not there fails as the
' real driver does. Only the members the program calls exist.
Namespace NationalInstruments.VisaNS

    Public Class ResourceManager
        Private Shared ReadOnly LocalManager As New ResourceManager

        Public Shared Function GetLocalManager() As ResourceManager
            Return LocalManager
        End Function

        ''' <summary>The attached instruments whose resource names match the expression: none here.</summary>
        Public Function FindResources(expression As String) As String()
            Return New String() {}
        End Function

        Public Function Open(resourceName As String) As Session
            If Not FindResources("?*").Contains(resourceName) Then
                Throw New InvalidOperationException("VI_ERROR_RSRC_NFOUND: Insufficient location information or the requested device or resource is not present in the system (" & resourceName & ").")
            End If
            Return New MessageBasedSession(resourceName)
        End Function
    End Class

    Public Class Session
        Public Property Timeout As Integer = 2000
        Protected ReadOnly ResourceName As String

        Protected Sub New(resourceName As String)
            Me.ResourceName = resourceName
        End Sub

        Public Sub Terminate()
        End Sub
    End Class

    ''' <summary>A session with one instrument; never created here since no instrument is attached.</summary>
    Public Class MessageBasedSession
        Inherits Session

        Public Property DefaultBufferSize As Integer = 4096

        Friend Sub New(resourceName As String)
            MyBase.New(resourceName)
        End Sub

        Public Sub Write(data As String)
            Throw New InvalidOperationException("VI_ERROR_CONN_LOST: " & ResourceName)
        End Sub

        Public Function ReadString() As String
            Throw New InvalidOperationException("VI_ERROR_CONN_LOST: " & ResourceName)
        End Function

        Public Function BeginRead(count As Integer, callback As AsyncCallback, state As Object) As IAsyncResult
            Throw New InvalidOperationException("VI_ERROR_CONN_LOST: " & ResourceName)
        End Function

        Public Function EndReadByteArray(result As IAsyncResult) As Byte()
            Throw New InvalidOperationException("VI_ERROR_CONN_LOST: " & ResourceName)
        End Function
    End Class

End Namespace
