' Stand-in for System.Speech.Recognition (Windows only; Mono has no System.Speech).
' There is no microphone or recogniser here: SpeechRecognizer keeps the grammars it is given, and nothing
' is ever recognised, so its SpeechRecognized event exists but is never raised.

Namespace System.Speech.Recognition

    Public Class Choices
        Friend ReadOnly Phrases As New List(Of String)

        Public Sub New(ParamArray phrases As String())
            If phrases IsNot Nothing Then Me.Phrases.AddRange(phrases)
        End Sub
    End Class

    Public Class GrammarBuilder
        ' In order: a String (a fixed phrase) or a Choices (one of its phrases).
        Friend ReadOnly Elements As New List(Of Object)

        Public Sub New(phrase As String)
            Elements.Add(phrase)
        End Sub

        Public Sub Append(alternateChoices As Choices)
            If alternateChoices Is Nothing Then Throw New ArgumentNullException("alternateChoices")
            Elements.Add(alternateChoices)
        End Sub
    End Class

    Public Class Grammar
        Friend ReadOnly Builder As GrammarBuilder

        Public Sub New(builder As GrammarBuilder)
            If builder Is Nothing Then Throw New ArgumentNullException("builder")
            Me.Builder = builder
        End Sub

        Public Property Name As String = ""
    End Class

    Public Class RecognizedPhrase
        Private ReadOnly _text As String

        Friend Sub New(text As String)
            _text = text
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return _text
            End Get
        End Property
    End Class

    Public Class RecognitionResult
        Inherits RecognizedPhrase

        Friend Sub New(text As String)
            MyBase.New(text)
        End Sub
    End Class

    Public Class RecognitionEventArgs
        Inherits EventArgs
        Private ReadOnly _result As RecognitionResult

        Friend Sub New(result As RecognitionResult)
            _result = result
        End Sub

        Public ReadOnly Property Result As RecognitionResult
            Get
                Return _result
            End Get
        End Property
    End Class

    Public Class SpeechRecognizedEventArgs
        Inherits RecognitionEventArgs

        Friend Sub New(result As RecognitionResult)
            MyBase.New(result)
        End Sub
    End Class

    Public Class SpeechRecognizer
        Implements IDisposable

        Friend ReadOnly Grammars As New List(Of Grammar)

        ''' <summary>Never raised: there is no microphone.</summary>
        Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)

        Public Sub New()
        End Sub

        Public Sub LoadGrammar(grammar As Grammar)
            If grammar Is Nothing Then Throw New ArgumentNullException("grammar")
            Grammars.Add(grammar)
        End Sub

        Public Sub UnloadAllGrammars()
            Grammars.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Grammars.Clear()
        End Sub
    End Class

End Namespace
