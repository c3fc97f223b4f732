Imports System.Reflection
Imports System.ComponentModel
Imports Microsoft.Win32
Imports VisionHunter

''' <summary>
''' Help > Signal Identification (frmSignalID and its saved slide index), View Help, About and
''' Check Online for Program Updates.
''' </summary>
Public Class SignalIdTests
    Inherits MainWindowTest

    Private current As String

    <Fact>
    Public Sub SlidesAreAddedMovedRenamedRemovedAndReadBack()
        Dim folder As String = InFolder(), main As frmVision = Start()
        Dim a As String = Picture(folder, "a.jpg"), b As String = Picture(folder, "b.jpg"), c As String = Picture(folder, "c.jpg")
        ShowSlides(main,
            Sub(slides)
                Drop(slides, {a, b, c}, {"Alpha", "Bêta", "Gamma"})
                slides.ListView1.Items(2).Selected = True
                slides.MoveSlideUpToolStripMenuItem.PerformClick()
                Assert.Equal(1, slides.ListView1.SelectedIndices(0))
                Ui.WithDialogs(Sub() slides.RenameSlideToolStripMenuItem.PerformClick(), Sub(f) If f IsNot slides Then Answer(f, "Gamma 2"))
                Select1(slides, 0)
                Ui.WithDialogs(Sub() slides.RemoveSlideToolStripMenuItem.PerformClick(), Sub(f) If f IsNot slides Then Ui.Click(f, "OK"))
                Assert.NotNull(slides.pbSlide.BackgroundImage)
            End Sub)
        ' The index saved in the program's own form is read back when the viewer opens again.
        ShowSlides(main, Sub(slides) Assert.Equal({"Gamma 2=" & c, "Bêta=" & b}, Titles(slides)))
    End Sub

    <Fact>
    Public Sub FirstOpeningListsTheFolderAndLaterOpeningsTheIndex()
        Dim folder As String = InFolder(), main As frmVision = Start()
        Directory.CreateDirectory(Path.Combine(folder, "SignalID"))
        Picture(folder, Path.Combine("SignalID", "b.jpg"))
        Picture(folder, Path.Combine("SignalID", "a.jpg"))
        ShowSlides(main,
            Sub(slides)
                Assert.Equal({"a", "b"}, slides.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Assert.True(slides.ListView1.Items(0).Selected)
                Assert.NotNull(slides.pbSlide.BackgroundImage)
            End Sub)
        ' Once the index is written, pictures put in the folder are not picked up.
        Picture(folder, Path.Combine("SignalID", "c.jpg"))
        ShowSlides(main, Sub(slides) Assert.Equal(2, slides.ListView1.Items.Count))
    End Sub

    <Fact>
    Public Sub SlideRules()
        Dim folder As String = InFolder(), main As frmVision = Start()
        Dim a As String = Picture(folder, "a.jpg"), b As String = Picture(folder, "b.jpg"), gone As String = Picture(folder, "gone.jpg")
        File.WriteAllText(Path.Combine(folder, "note.txt"), "")
        ShowSlides(main,
            Sub(slides)
                ' Only .jpg files are taken; a dropped file whose title is left empty is skipped.
                Drop(slides, {a, Path.Combine(folder, "note.txt"), gone, b}, {"A", "Gone", ""})
                Assert.Equal({"A=" & a, "Gone=" & gone}, Titles(slides))
                ' A drop onto a slide puts the new one before it.
                Drop(slides, {b}, {"B"}, slides.ListView1.Items(1))
                Assert.Equal({"A=" & a, "B=" & b, "Gone=" & gone}, Titles(slides))

                ' No move past either end; the arrows step through the slides.
                Select1(slides, 0)
                slides.MoveSlideUpToolStripMenuItem.PerformClick()
                Ui.Raise(slides.pbRight, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Assert.Equal(1, slides.ListView1.SelectedIndices(0))
                Select1(slides, 2)
                slides.MoveSlideDownToolStripMenuItem.PerformClick()
                Ui.Raise(slides.pbLeft, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Assert.Equal(1, slides.ListView1.SelectedIndices(0))
                Assert.Equal({"A=" & a, "B=" & b, "Gone=" & gone}, Titles(slides))

                ' Remove asks first: Cancel keeps the slide.
                Ui.WithDialogs(Sub() slides.RemoveSlideToolStripMenuItem.PerformClick(), Sub(f) If f IsNot slides Then Ui.Click(f, "Cancel"))
                Assert.Equal(3, slides.ListView1.Items.Count)
            End Sub)
        ' A slide whose picture no longer exists is left out when the index is read.
        File.Delete(gone)
        ShowSlides(main, Sub(slides) Assert.Equal({"A=" & a, "B=" & b}, Titles(slides)))
    End Sub

    <Fact>
    Public Sub ViewHelpOpensTheHelpIndexWhenPresent()
        Dim folder As String = InFolder(), main As frmVision = Start()
        ' No help here: nothing is opened.
        main.ViewHelpToolStripMenuItem.PerformClick()
        ' Help\Index.html is handed to the desktop, which this machine lacks, so the start fails.
        Directory.CreateDirectory(Path.Combine(folder, "Help"))
        File.WriteAllText(Path.Combine(folder, "Help", "Index.html"), "<html></html>")
        Assert.Throws(Of Win32Exception)(Sub() main.ViewHelpToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndItsVersion()
        Dim main As frmVision = Start()
        Dim shown As List(Of String) = Ui.WithDialogs(Sub() main.AboutRendalorVisionMobileToolStripMenuItem.PerformClick(), Sub(f) Ui.Click(f, "Ok"))
        Dim program As Assembly = GetType(frmVision).Assembly
        Assert.Contains(program.GetCustomAttribute(Of AssemblyTitleAttribute)().Title, Assert.Single(shown))
        Assert.Contains("Version: " & program.GetName().Version.ToString(2), shown(0))
    End Sub

    <Fact>
    Public Sub UpdateCheckOfflineShowsTheProgramsMessage()
        Dim main As frmVision = Start()
        Dim message As String = Nothing
        Ui.WithDialogs(Sub() main.UpdatesToolStripMenuItem.PerformClick(),
                       Sub(f)
                           message = CStr(Ui.Field(f, "msgbox_text"))
                           Ui.Click(f, "OK")
                       End Sub)
        Assert.Equal("Cannot check for updates. There is no internet connection.", message)
    End Sub

    ' Makes a new empty folder the current folder (the viewer keeps .\SignalID, the help is
    ' looked for in .\Help) until the test ends.
    Private Function InFolder() As String
        current = Environment.CurrentDirectory
        Environment.CurrentDirectory = Ui.TempFolder()
        Return Environment.CurrentDirectory
    End Function

    Public Overrides Sub Dispose()
        If current IsNot Nothing Then Environment.CurrentDirectory = current
        MyBase.Dispose()
    End Sub

    ' Opens Help > Signal Identification, runs the action on the viewer and closes it.
    Private Shared Sub ShowSlides(main As frmVision, action As Action(Of frmSignalID))
        Dim failure As Exception = Nothing
        Ui.WithDialogs(Sub() main.SignalIdentificationToolStripMenuItem.PerformClick(),
                       Sub(f)
                           Try
                               action(DirectCast(f, frmSignalID))
                           Catch ex As Exception
                               failure = ex
                           End Try
                           f.Close()
                       End Sub)
        If failure IsNot Nothing Then Throw failure
    End Sub

    ' Drops the files onto the list (at its empty end, or onto the given slide), answering each
    ' title box with the next title.
    Private Shared Sub Drop(slides As frmSignalID, files As String(), titles As String(), Optional onto As ListViewItem = Nothing)
        Dim at As Point = slides.ListView1.PointToScreen(If(onto Is Nothing, New Point(5, slides.ListView1.Height - 5), onto.Bounds.Location + New Size(2, 2)))
        Dim data As New DataObject(DataFormats.FileDrop, files)
        Dim answers As New Queue(Of String)(titles)
        Ui.WithDialogs(Sub() Ui.Raise(slides.ListView1, "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy)),
                       Sub(f) If f IsNot slides Then Answer(f, answers.Dequeue()))
    End Sub

    Private Shared Sub Select1(slides As frmSignalID, index As Integer)
        slides.ListView1.SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = False)
        slides.ListView1.Items(index).Selected = True
    End Sub

    Private Shared Function Titles(slides As frmSignalID) As String()
        Return slides.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & CStr(i.Tag)).ToArray()
    End Function

    Private Shared Function Picture(folder As String, name As String) As String
        Dim file As String = Path.Combine(folder, name)
        Using bmp As New Bitmap(32, 24)
            bmp.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        Return file
    End Function

End Class
