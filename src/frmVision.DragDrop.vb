' Loads files dropped onto the form, choosing a loader by each file's extension: licenses, zip
' archives, OSM or extensionless map data, shapefiles and logs. Drops that carry no paths on disk,
' only a file descriptor block plus contents, are accepted just for license files. For those, the
' bytes are written to a temporary file, loaded, and then the file is deleted. The location timer
' is stopped when an accepted drag enters and started again when the form is activated.
Imports System.IO
Imports System.Text

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    Private WithEvents tmrUpdateBars As System.Windows.Forms.Timer

    Private WithEvents OverlayForm As TheForm
    Private WithEvents TDOA As frmTDOA
    Private WithEvents m_MruList As MRUList

    ''' <summary>
    ''' Starts again the location recalculation timer that DragEnter turns off.
    ''' </summary>
    Private Sub frmVision_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        TimerRecalcLocation.Start()
    End Sub

    Private Sub frmVision_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Copy is offered both for attachment-style contents and for real file paths; with any
        ' other format the effect is left unset, so the drop is refused.
        If e.Data.GetDataPresent("FileContents") Then
            e.Effect = DragDropEffects.Copy
            TimerRecalcLocation.Enabled = False 'Disable recalculations of locations while dragging/dropping files

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
            TimerRecalcLocation.Enabled = False 'Disable recalculations of locations while dragging/dropping files
        End If
    End Sub

    Private Sub frmVision_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            Dim fileList() As String = Nothing
            If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
                fileList = CType(e.Data.GetData(DataFormats.FileDrop), String())
                Dim shpCount As Integer = 0
                ' Extensions are compared in lower case, and files matching none of the branches
                ' are skipped without a message.
                For Each file As String In fileList
                    If Path.GetExtension(file).ToLower = ".license" Then
                        AddLicensesFromFile(file)
                    ElseIf Path.GetExtension(file).ToLower = ".zip" Then
                        ' The second argument is True only when exactly one file was dropped.
                        ProcessZipFile(file, fileList.Count = 1)
                    ElseIf Path.GetExtension(file).ToLower = ".osm" OrElse Path.GetExtension(file).Length = 0 Then
                        ProcessOSMFile(file, fileList.Count = 1)
                    ElseIf Path.GetExtension(file).ToLower = ".shp" Then
                        shpCount += 1
                        ProcessShpFile(file)
                    ElseIf Path.GetExtension(file).ToLower = ".log" Then
                        ' The map is restored from the log before the log itself is processed.
                        RestoreMap(file)
                        ProcessLogFile(file, False)
                    End If
                Next
            ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
                Dim theStream As Stream = CType(e.Data.GetData("FileGroupDescriptor"), Stream)
                ' Only the first 512 bytes of the descriptor are read; the name is then built from
                ' single-byte characters starting at index 76 and ending at the first zero byte.
                Dim fileGroupDescriptor(511) As Byte
                theStream.Read(fileGroupDescriptor, 0, 512)
                ' used to build the filename from the FileGroupDescriptor block
                Dim fileName As New StringBuilder("")
                ' this trick gets the filename of the passed attached file
                Dim i As Integer = 76
                While fileGroupDescriptor(i) <> 0
                    fileName.Append(Convert.ToChar(fileGroupDescriptor(i)))
                    i += 1
                End While
                theStream.Close()
                ' GetFileName drops any folder part of the name, so the copy is written directly
                ' into the temp folder.
                Dim tempFilePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetFileName(fileName.ToString))
                ' The name is checked before any contents are read, so other file types never
                ' reach the disk.
                If Path.GetExtension(tempFilePath) <> ".license" Then
                    Sam.ShowMessage("File type is not support for drag and drop." & vbCrLf & _
                                    "Only license files can be dropped directly as attachments.", MsgBoxStyle.Information, Sam.AppName)
                    Exit Sub
                End If
                Dim theFile As MemoryStream = CType(e.Data.GetData("FileContents", True), MemoryStream)
                ' write the required bytes into the return file
                Dim fileBytes(CInt(theFile.Length - 1)) As Byte
                ' The stream is rewound so that the whole length is read into a buffer of exactly
                ' that size.
                theFile.Position = 0
                theFile.Read(fileBytes, 0, CInt(theFile.Length))
                Dim fs As New FileStream(tempFilePath, FileMode.Create)
                fs.Write(fileBytes, 0, fileBytes.Length)
                fs.Close()
                Dim fi As New FileInfo(tempFilePath)
                If fi.Exists Then
                    AddLicensesFromFile(tempFilePath)
                    ' The temporary copy is deleted once its licenses are added.
                    fi.Delete()
                End If
            End If
        Catch ex As Exception
            ' Any failure in either branch is reported as a critical message instead of ending the
            ' drop.
            Sam.ShowMessage(ex.Message, MsgBoxStyle.Critical, Sam.AppName)
        End Try
    End Sub

End Class
