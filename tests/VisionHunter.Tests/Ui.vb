Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's windows from a test under an X display: starts the main window as the
''' program does, answers the modal dialogs it opens and reaches its private fields.
''' </summary>
Friend Module Ui

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (display As IntPtr) As Integer

    ''' <summary>
    ''' Waits until the X display takes connections: WinForms tries only once per process.
    ''' </summary>
    Sub New()
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf DeleteTempFolders
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf DeleteTempFolders
        For attempt As Integer = 1 To 100
            Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
            If display <> IntPtr.Zero Then XCloseDisplay(display) : Return
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' The main window as My.Application starts it (its default instance), shown so frmVision_Load runs.
    ''' Each starts at the same place on the screen (the position it loads from the registry).
    ''' </summary>
    Function StartMainWindow() As VisionHunter.frmVision
        Using key = Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter")
            key.SetValue("Left", 0) : key.SetValue("Top", 0)
        End Using
        Dim main As VisionHunter.frmVision = VisionHunter.My.MyProject.Forms.frmVision
        main.Show()
        WaitFor(Function() main.Visible AndAlso main.IsHandleCreated)
        Return main
    End Function

    ''' <summary>Closes the main window, answering its prompts with the given button.</summary>
    Function CloseMainWindow(main As Form, Optional button As String = "Yes") As List(Of String)
        Dim seen As List(Of String) = WithDialogs(Sub() main.Close(), Sub(f) Click(f, button))
        ' The window's undisposed fonts and images are finalized now, while no window draws:
        ' libgdiplus can free a font twice when the finalizer thread races a drawing one.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Return seen
    End Function

    Private ReadOnly TempFolders As New List(Of String)

    ''' <summary>A new empty folder in the temp folder, deleted when the test run ends.</summary>
    Function TempFolder() As String
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "VisionHunter.Tests." & Guid.NewGuid().ToString("N"))).FullName
        SyncLock TempFolders
            TempFolders.Add(folder)
        End SyncLock
        Return folder
    End Function

    Private Sub DeleteTempFolders(sender As Object, e As EventArgs)
        SyncLock TempFolders
            For Each folder As String In TempFolders.Where(AddressOf Directory.Exists)
                Directory.Delete(folder, True)
            Next
            TempFolders.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Keeps the program's registry settings (with its recent-settings list) and the named fields of
    ''' Sam, and puts them back when disposed, after the main window has saved its own.
    ''' </summary>
    Friend Class Kept
        Implements IDisposable

        Private Shared ReadOnly Keys As String() = {"Software\Vision\Hunter", "Software\VB and VBA Program Settings\" & Sam.AppName & "\MRUList"}
        Private ReadOnly Values As New List(Of Dictionary(Of String, Object))
        Private ReadOnly SamFields As String(), SamValues As Object()

        Sub New(ParamArray samFields As String())
            For Each k As String In Keys
                Using key = Registry.CurrentUser.OpenSubKey(k)
                    Values.Add(If(key Is Nothing, Nothing, key.GetValueNames().ToDictionary(Function(n) n, Function(n) key.GetValue(n))))
                End Using
            Next
            Me.SamFields = samFields
            SamValues = samFields.Select(Function(f) Field(GetType(Sam), f)).ToArray()
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            For i As Integer = 0 To SamFields.Length - 1
                SetField(GetType(Sam), SamFields(i), SamValues(i))
            Next
            For i As Integer = 0 To Keys.Length - 1
                If Values(i) Is Nothing Then Registry.CurrentUser.DeleteSubKeyTree(Keys(i), False) : Continue For
                Using key = Registry.CurrentUser.CreateSubKey(Keys(i))
                    For Each name As String In key.GetValueNames().Except(Values(i).Keys)
                        key.DeleteValue(name)
                    Next
                    For Each value In Values(i)
                        key.SetValue(value.Key, value.Value)
                    Next
                End Using
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Processes window messages until the condition holds, or a generous bound has passed (then
    ''' the test's own assertion fails); returns the condition.
    ''' </summary>
    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now <= until
        Return False
    End Function

    ''' <summary>
    ''' Runs the action while each modal dialog that opens is handed to answer, which closes it.
    ''' Returns each dialog's title and text, in the order they opened.
    ''' </summary>
    Function WithDialogs(action As Action, answer As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using watcher As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler watcher.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                            seen.Add(f.Text & ": " & AllText(f))
                            answer(f)
                        End If
                    Next
                End Sub
            watcher.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' An answer for an open or save file dialog that picks the file (and the "Files of type"
    ''' entry of that index, when one is given); any other dialog is answered with its button of
    ''' the given text.
    ''' </summary>
    Function ChooseFile(path As String, Optional filter As Integer = -1, Optional otherwise As String = "OK") As Action(Of Form)
        Return Sub(f)
                   Dim boxes = Controls(f).OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   Dim fileName As ComboBox = boxes.FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If fileName Is Nothing Then Click(f, otherwise) : Return
                   If filter >= 0 Then boxes.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = filter
                   fileName.Text = path
                   ' Mono's dialog makes the folder's image thumbnails on a thread that holds a lock while
                   ' it waits for the window, and its Open button waits for that lock. Once the folder is
                   ' listed, the answer takes the lock itself (letting the window serve the thread
                   ' meanwhile) and holds it while it presses the button.
                   Dim view As Control = Controls(f).First(Function(c) c.GetType().Name = "MWFFileView")
                   Dim lister = Function() DirectCast(Field(Field(view, "vfs"), "worker"), Thread)
                   WaitFor(Function() lister() Is Nothing OrElse Not lister().IsAlive)
                   Application.DoEvents()
                   Dim thumbnails As Object = Field(view, "thumbCreator")
                   Dim gate As Object = If(thumbnails Is Nothing, New Object, Field(thumbnails, "lockobject"))
                   WaitFor(Function() Monitor.TryEnter(gate))
                   Try
                       Controls(f).OfType(Of Button)().First(Function(b) b.Visible AndAlso (b.Text = "Save" OrElse b.Text = "Open")).PerformClick()
                   Finally
                       Monitor.Exit(gate)
                   End Try
               End Sub
    End Function

    ''' <summary>Clicks the button whose text (without '&amp;') or name is the given one.</summary>
    Sub Click(parent As Control, button As String)
        Dim b As Button = Controls(parent).OfType(Of Button)().First(
            Function(c) c.Visible AndAlso (String.Equals(c.Text.Replace("&", ""), button, StringComparison.OrdinalIgnoreCase) OrElse c.Name = button))
        b.PerformClick()
    End Sub

    ''' <summary>Calls a control's protected On... method, as the window system would.</summary>
    Sub Raise(target As Control, method As String, Optional args As EventArgs = Nothing)
        args = If(args, EventArgs.Empty)
        Dim m As MethodInfo = Nothing, t As Type = target.GetType()
        Do While m Is Nothing
            m = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).FirstOrDefault(
                Function(c) c.Name = method AndAlso c.GetParameters().Length = 1 AndAlso c.GetParameters()(0).ParameterType.IsInstanceOfType(args))
            t = t.BaseType
        Loop
        m.Invoke(target, {args})
    End Sub

    Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Function AllText(parent As Control) As String
        Return String.Join(" ", Controls(parent).Where(Function(c) TypeOf c Is Label OrElse TypeOf c Is TextBoxBase).Select(Function(c) c.Text))
    End Function

    ''' <summary>A private field of the object (or of a module, when obj is a Type).</summary>
    Function Field(obj As Object, name As String) As Object
        Return FieldInfo(obj, name).GetValue(If(TypeOf obj Is Type, Nothing, obj))
    End Function

    Sub SetField(obj As Object, name As String, value As Object)
        FieldInfo(obj, name).SetValue(If(TypeOf obj Is Type, Nothing, obj), value)
    End Sub

    Private Function FieldInfo(obj As Object, name As String) As FieldInfo
        Dim t As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.IgnoreCase
        ' A WithEvents variable is kept in a field named with a leading underscore.
        Return If(t.GetField(name, All), t.GetField("_" & name, All))
    End Function

End Module

''' <summary>
''' The base of every test class: the registry (which closing the main window writes), the Sam
''' fields the View menu and an opened log set, and those a test class names are put back after each
''' test. Start starts the main window (with the given registry settings), which is closed after the test.
''' </summary>
Public MustInherit Class MainWindowTest
    Implements IDisposable

    Private main As VisionHunter.frmVision
    Private ReadOnly kept As Ui.Kept

    Protected Sub New(ParamArray samFields As String())
        kept = New Ui.Kept({"ButtonSize", "MenuFontSize", "DataFolder", "TraceCenter", "TraceSpan"}.Concat(samFields).ToArray())
    End Sub

    Protected Function Start(Optional settings As Dictionary(Of String, Object) = Nothing) As VisionHunter.frmVision
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter")
            For Each setting In If(settings, New Dictionary(Of String, Object))
                key.SetValue(setting.Key, setting.Value)
            Next
        End Using
        main = Ui.StartMainWindow()
        Return main
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing Then Ui.CloseMainWindow(main)
        kept.Dispose()
    End Sub

    ' Answers an input box with the text.
    Protected Shared Sub Answer(f As Form, text As String)
        Ui.Controls(f).OfType(Of TextBox)().First().Text = text
        Ui.Click(f, "OK")
    End Sub

    Protected Shared Function F(main As VisionHunter.frmVision, name As String) As Object
        Return Ui.Field(main, name)
    End Function

End Class
