Imports System.Reflection
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Threading

' Every test drives the one X display and the process's open forms.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program through its own start (the assembly's entry point, on a thread of its own, as
''' My.Application runs it) and reaches the main form that the start created. Private handlers and
''' fields of the form are reached by name.
''' </summary>
Friend NotInheritable Class Running
    Implements IDisposable

    Public ReadOnly Form As ColorMixer2.ColorMixer2
    Private ReadOnly Ui As Thread
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ' Mono's Application.StartupPath is the folder of the process's first argument: the test host's.
    ' The tests start the program as if from its own file, beside its Pictures folder.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Shared ReadOnly Folder As String = IO.Path.GetDirectoryName(New Uri(GetType(ColorMixer2.ColorMixer2).Assembly.CodeBase).LocalPath)

    ''' <summary>Starts the program; unless told not to, waits for its window and picture.</summary>
    Public Sub New(Optional ByVal waitForWindow As Boolean = True)
        mono_runtime_set_main_args(1, New String() {IO.Path.Combine(Folder, "ColorMixer2.exe")})
        ' Tag each picture the program takes from its resources with the resource's name, so that a
        ' test can tell which picture a control shows (the placeholders all look alike).
        Dim resources = GetType(ColorMixer2.ColorMixer2).Assembly.GetType("ColorMixer2.My.Resources.Resources")
        Dim manager = resources.GetField("resourceMan", BindingFlags.NonPublic Or BindingFlags.Static)
        If Not TypeOf manager.GetValue(Nothing) Is TaggingResources Then manager.SetValue(Nothing, New TaggingResources())

        ' The test thread touches no Windows Forms type until this thread has made its first control:
        ' Mono's Windows Forms set up on two threads at once can leave the program's thread stuck.
        Dim ready As New ManualResetEvent(False)
        Ui = New Thread(Sub()
                            ' Each start runs on a thread of its own, as in a process of its own. Mono's
                            ' Windows Forms posts background work (the canvas's picture loading) to a
                            ' control of the first such thread: point it at one of this thread.
                            Dim invoker = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic Or BindingFlags.Static)
                            Dim control As New Control()
                            control.CreateControl()
                            invoker.SetValue(Nothing, control)
                            ready.Set()
                            GetType(ColorMixer2.ColorMixer2).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
                        End Sub)
        Ui.IsBackground = True
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        ready.WaitOne(20000)
        If waitForWindow Then
            Form = WaitFor(Function() OpenForms().OfType(Of ColorMixer2.ColorMixer2).FirstOrDefault(Function(f) f.Visible))
            WaitForPicture()
        End If
    End Sub

    Public Shared Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form).ToArray()
        Catch ex As InvalidOperationException
            Return New Form() {}
        End Try
    End Function

    Public Shared Function WaitFor(Of T)(ByVal found As Func(Of T)) As T
        Dim until = Date.Now.AddSeconds(20)
        Do
            Dim value = found()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            If Date.Now > until Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' Waits until the canvas shows its picture (all those of the folder are 800 x 600): the canvas
    ''' loads a picture of the folder in the background and shows its loading image meanwhile.
    ''' </summary>
    Public Sub WaitForPicture()
        WaitFor(Function() Run(Function() Form.Canvas.Image IsNot Nothing AndAlso Form.Canvas.Image.Width = 800))
        ' The program copies the screen (undo, redo, strokes, help, print): wait until the window
        ' is on screen and shows the picture.
        WaitFor(Function() Run(Function()
                                   Form.Refresh()
                                   Using shot As New Bitmap(800, 600), screen = Graphics.FromImage(shot)
                                       screen.CopyFromScreen(Form.Canvas.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                                       Dim picture = CType(Form.Canvas.Image, Bitmap)
                                       Return Enumerable.Range(0, 100).All(Function(i) shot.GetPixel(i * 8, i * 6) = picture.GetPixel(i * 8, i * 6))
                                   End Using
                               End Function))
    End Sub

    ''' <summary>True once the program's thread has ended, that is once the program has closed.</summary>
    Public Function Ended() As Boolean
        Return Ui.Join(10000)
    End Function

    ''' <summary>Runs code on the program's own thread.</summary>
    Public Function Run(Of T)(ByVal code As Func(Of T)) As T
        Return CType(Form.Invoke(code), T)
    End Function

    Public Sub Run(ByVal code As Action)
        Form.Invoke(code)
    End Sub

    ''' <summary>
    ''' Calls a private handler of the form with the form as sender, then lets the message loop run
    ''' once, as it does between two events of the mouse (it sends what was drawn to the screen).
    ''' </summary>
    Public Sub Handle(ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        Run(Sub()
                Method(name).Invoke(Form, New Object() {Form, If(e, EventArgs.Empty)})
                Application.DoEvents()
            End Sub)
    End Sub

    Public Shared Function Mouse(ByVal button As MouseButtons, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, 0)
    End Function

    Public Shared Function Method(ByVal name As String) As MethodInfo
        Return GetType(ColorMixer2.ColorMixer2).GetMethod(name, Flags Or BindingFlags.IgnoreCase)
    End Function

    ''' <summary>A private field of the form; a WithEvents field is read through its property.</summary>
    Public Property Field(ByVal name As String) As Object
        Get
            Return Run(Function() GetType(ColorMixer2.ColorMixer2).GetField(name, Flags).GetValue(Form))
        End Get
        Set(ByVal value As Object)
            Run(Sub() GetType(ColorMixer2.ColorMixer2).GetField(name, Flags).SetValue(Form, value))
        End Set
    End Property

    ''' <summary>The resource name of the picture a control shows.</summary>
    Public Function Shows(ByVal box As PictureBox) As String
        Return Run(Function() CStr(box.Image.Tag))
    End Function

    ''' <summary>A pixel of the picture on the canvas.</summary>
    Public Function Pixel(ByVal x As Integer, ByVal y As Integer) As Color
        Return Run(Function() CType(Form.Canvas.Image, Bitmap).GetPixel(x, y))
    End Function

    ''' <summary>
    ''' Starts code that opens modal dialogs, answers each in turn on the dialog's thread as it opens,
    ''' then waits for the code to end.
    ''' </summary>
    Public Sub Answer(ByVal code As Action, ByVal ParamArray answers As Action(Of Form)())
        Dim started = Form.BeginInvoke(code)
        For Each reply In answers
            Dim others = OpenForms()
            Dim dialog = WaitForDialog(others)
            dialog.Invoke(New Action(Sub() reply(dialog)))
        Next
        WaitFor(Function() started.IsCompleted)
    End Sub

    ''' <summary>The next visible form other than the given ones: a dialog that has just opened.</summary>
    Public Shared Function WaitForDialog(ByVal others As Form()) As Form
        Return WaitFor(Function() OpenForms().FirstOrDefault(Function(f) f.Visible AndAlso Not others.Contains(f) AndAlso Not TypeOf f Is ColorMixer2.ColorMixer2))
    End Function

    ''' <summary>Clicks the button of a dialog whose text, without its access key, is given.</summary>
    Public Shared Sub Click(ByVal dialog As Control, ByVal text As String)
        Controls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Public Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) (New Control() {c}).Concat(Controls(c)))
    End Function

    ''' <summary>Answers a file dialog: the file name, the filter (1-based) and the button.</summary>
    Public Shared Function FileDialog(ByVal name As String, ByVal filter As Integer, Optional ByVal button As String = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   Dim boxes = Controls(dialog).OfType(Of ComboBox)().ToArray()
                   boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDownList AndAlso b.Items.Count = 5).SelectedIndex = filter - 1
                   boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                   Click(dialog, If(button, If(dialog.Text.StartsWith("Save"), "Save", "Open")))
               End Sub
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing AndAlso Ui.IsAlive AndAlso Not Form.IsDisposed Then
            Field("NeedSave") = False
            Form.BeginInvoke(New Action(AddressOf Form.Close))
        End If
        Ui.Join(20000)
    End Sub

    Private Class TaggingResources
        Inherits ResourceManager

        Public Sub New()
            MyBase.New("ColorMixer2.Resources", GetType(ColorMixer2.ColorMixer2).Assembly)
        End Sub

        Public Overrides Function GetObject(ByVal name As String) As Object
            Dim value = MyBase.GetObject(name)
            If TypeOf value Is Image Then CType(value, Image).Tag = name
            Return value
        End Function
    End Class
End Class
