Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports ZenvaLio

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does, closes the
''' message boxes that they show, keeping their captions, and answers their input boxes.
''' </summary>
Public NotInheritable Class Ui
    Private Shared _oInvoker As Control
    Public Shared ReadOnly Captions As New List(Of String)
    Public Shared ReadOnly Messages As New List(Of String)
    Public Shared InputAnswer As String = "T"

    Private Shared Sub Start()
        Dim oReady As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      _oInvoker = New Control
                                      _oInvoker.CreateControl()
                                      Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 50}
                                      AddHandler oTimer.Tick, AddressOf CloseDialogs
                                      oTimer.Start()
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()
    End Sub

    ''' <summary>
    ''' Runs a test's steps on the forms' thread and hands back what they throw.
    ''' </summary>
    Public Shared Sub Run(ByVal oSteps As Action)
        Dim oError As Exception = Nothing
        If _oInvoker Is Nothing Then Start()
        _oInvoker.Invoke(Sub()
                             Try
                                 oSteps()
                             Catch ex As Exception
                                 oError = ex
                             End Try
                         End Sub)
        If oError IsNot Nothing Then ExceptionDispatchInfo.Capture(oError).Throw()
    End Sub

    ''' <summary>
    ''' The program's main form, shown as the program shows it; bNew closes the one that is open
    ''' first. Its version check is left to its own tests.
    ''' </summary>
    Public Shared Function Main(Optional ByVal bNew As Boolean = False) As frmZenvaLio
        If bNew Then Global.ZenvaLio.My.MyProject.Forms.frmZenvaLio.Close()
        Dim frm As frmZenvaLio = Global.ZenvaLio.My.MyProject.Forms.frmZenvaLio
        If Not frm.Visible Then
            Splash()
            frm.Show()
            frm.tmrChekXML.Enabled = False
        End If
        Captions.Clear()
        Messages.Clear()
        Return frm
    End Function

    ''' <summary>
    ''' A new splash, as the program shows only one.
    ''' </summary>
    Public Shared Function Splash() As QualaTia
        Global.ZenvaLio.My.MyProject.Forms.QualaTia = Nothing
        Return Global.ZenvaLio.My.MyProject.Forms.QualaTia
    End Function

    ''' <summary>
    ''' Raises a key on a control, as the keyboard does.
    ''' </summary>
    Public Shared Sub Key(ByVal oControl As Control, ByVal nKey As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControl, {New KeyEventArgs(nKey)})
    End Sub

    ''' <summary>
    ''' Raises a click on a control, as the mouse does; this also reaches the hidden buttons.
    ''' </summary>
    Public Shared Sub Click(ByVal oControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Lets the message loop run until bDone holds, for at most five seconds.
    ''' </summary>
    Public Shared Sub WaitFor(ByVal bDone As Func(Of Boolean))
        Dim dtEnd As Date = Now.AddSeconds(5)
        Do Until bDone() OrElse Now > dtEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If oForm.GetType.Name = "MessageBoxForm" Then
                Captions.Add(oForm.Text)
                Messages.Add(CStr(oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)))
                oForm.Close()
            ElseIf oForm.GetType Is GetType(Form) AndAlso oForm.AcceptButton IsNot Nothing Then
                Captions.Add(oForm.Text)
                oForm.Controls.OfType(Of TextBox).First.Text = InputAnswer
                oForm.AcceptButton.PerformClick()
            End If
        Next
    End Sub
End Class
