Imports System.Reflection
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Starts the program through its own start (the assembly's entry point, on a thread of its own, as
''' My.Application runs it) and reaches the main form that the start created. Private handlers and
''' fields of the form are reached by name.
''' </summary>
Friend NotInheritable Class Running
    Implements IDisposable

    Public ReadOnly Form As ColorMixer2.ColorMixer2
    Private ReadOnly Ui As Thread

    ' Mono's Application.StartupPath is the folder of the process's first argument: the test host's.
    ' The tests start the program as if from its own file, beside its Pictures folder.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Sub New()
        mono_runtime_set_main_args(1, New String() {New Uri(GetType(ColorMixer2.ColorMixer2).Assembly.CodeBase).LocalPath})
        ' Tag each picture the program takes from its resources with the resource's name, so that a
        ' test can tell which picture a control shows (the placeholders all look alike).
        Dim resources = GetType(ColorMixer2.ColorMixer2).Assembly.GetType("ColorMixer2.My.Resources.Resources")
        Dim manager = resources.GetField("resourceMan", BindingFlags.NonPublic Or BindingFlags.Static)
        If Not TypeOf manager.GetValue(Nothing) Is TaggingResources Then manager.SetValue(Nothing, New TaggingResources())

        Ui = New Thread(Sub()
                            Try
                                GetType(ColorMixer2.ColorMixer2).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
                            Catch ex As Exception
                                Console.Error.WriteLine(ex)
                            End Try
                        End Sub)
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        Form = WaitFor(Function() OpenForms().OfType(Of ColorMixer2.ColorMixer2).FirstOrDefault(Function(f) f.Visible AndAlso f.Canvas.Image IsNot Nothing))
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

    ''' <summary>Runs code on the program's own thread.</summary>
    Public Function Run(Of T)(ByVal code As Func(Of T)) As T
        Return CType(Form.Invoke(code), T)
    End Function

    Public Sub Run(ByVal code As Action)
        Form.Invoke(code)
    End Sub

    ''' <summary>Calls a private handler of the form with the form as sender.</summary>
    Public Sub Handle(ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        Run(Sub() Method(name).Invoke(Form, New Object() {Form, If(e, EventArgs.Empty)}))
    End Sub

    Public Shared Function Mouse(ByVal button As MouseButtons, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, 0)
    End Function

    Public Function Method(ByVal name As String) As MethodInfo
        Return GetType(ColorMixer2.ColorMixer2).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Public Property Field(ByVal name As String) As Object
        Get
            Return Run(Function() FieldInfo(name).GetValue(Form))
        End Get
        Set(ByVal value As Object)
            Run(Sub() FieldInfo(name).SetValue(Form, value))
        End Set
    End Property

    Private Function FieldInfo(ByVal name As String) As FieldInfo
        Return GetType(ColorMixer2.ColorMixer2).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
    End Function

    ''' <summary>The resource name of the picture a control shows.</summary>
    Public Function Shows(ByVal box As PictureBox) As String
        Return Run(Function() CStr(box.Image.Tag))
    End Function

    ''' <summary>
    ''' Starts code that opens a modal dialog, waits for the dialog, answers it on the program's
    ''' thread and waits for the code to end.
    ''' </summary>
    Public Sub Answer(ByVal code As Action, ByVal answer As Action(Of Form))
        Dim others = OpenForms()
        Dim started = Form.BeginInvoke(code)
        Dim dialog = WaitFor(Function() OpenForms().FirstOrDefault(Function(f) Not others.Contains(f) AndAlso f.Visible))
        dialog.BeginInvoke(Sub() answer(dialog))
        Form.EndInvoke(started)
    End Sub

    ''' <summary>Clicks the button of a dialog whose text, without its access key, is given.</summary>
    Public Shared Sub Click(ByVal dialog As Control, ByVal text As String)
        Controls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Public Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) (New Control() {c}).Concat(Controls(c)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then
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
