' Shared by the VB job tests of P2 and P4: drives a demo form on the board stand-in as a user would,
' pumping the form's messages while it waits, and never waiting without a bound.
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The stand-in's boards live in the test process, so the tests that open them run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module FormDriver
    Public Const Board As UShort = 1
    ReadOnly Inputs As String = Path.Combine(Path.GetTempPath(), "famio-inputs-" & Guid.NewGuid().ToString("N"))

    Sub New()
        Environment.SetEnvironmentVariable("FAMIO_INPUTS", Inputs)
    End Sub

    Function Start(Of T As {Form, New})() As T
        SetInputs(0)
        Dim form As New T()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Sub Finish(form As Form)
        WaitFor(Function() False, 100)
        CloseMessageBoxes()
        If Not form.IsDisposed Then form.Close()
        WaitFor(Function() False, 100)
    End Sub

    Sub SetInputs(word As UInteger)
        File.WriteAllText(Inputs, "0x" & word.ToString("X"))
    End Sub

    Function Find(form As Form, name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function

    Sub Click(form As Form, name As String)
        CType(Find(form, name), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Function Green(form As Form, name As String) As Boolean
        Return Find(form, name).BackColor = Color.Green
    End Function

    Function Colours(form As Form, prefix As String) As String
        Return String.Concat(Enumerable.Range(1, 8).Select(Function(n) If(Green(form, prefix & n), "G", If(Find(form, prefix & n).BackColor = Color.Red, "R", "-"))))
    End Function

    Function Listening(form As Form) As Boolean
        Return CType(form.GetType().GetField("th", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Threading.Thread).IsAlive
    End Function

    Function WaitFor(done As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim ends = DateTime.UtcNow.AddMilliseconds(ms)
        Dim ok As Boolean
        Do
            ok = done()
            If ok OrElse DateTime.UtcNow >= ends Then Return ok
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Function

    ' Under Mono a message box is a Form shown modally on the thread that called MessageBox.Show.
    Function CloseMessageBoxes() As Integer
        Dim boxes = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
        For Each box In boxes
            box.BeginInvoke(New Action(AddressOf box.Close))
        Next
        Application.DoEvents()
        Return boxes.Count
    End Function
End Module
