''' <summary>
''' Answers, from a timer on the test's thread, the dialogs that one job opens, in the order given,
''' as a user would. The text of every message box is kept in Messages; a message box that no step
''' is left for gets its first button, and a dialog that no step fits is closed after five seconds.
''' </summary>
Friend Class Answers
    Implements IDisposable
    Private ReadOnly Steps() As Func(Of Form, Action)
    Private Index, Waited As Integer
    Private Posted As Boolean
    Private LastMessage As Form
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Clock As New Timer With {.Interval = 50}

    Sub New(ByVal ParamArray Steps() As Func(Of Form, Action))
        Me.Steps = Steps
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        Dim Top = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If Top Is Nothing Or Posted Then Return
        If IsMessage(Top) AndAlso Top IsNot LastMessage Then
            LastMessage = Top
            Messages.Add(CStr(Top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Top)))
        End If
        Dim Answer As Action = Nothing
        If Index < Steps.Length Then
            Answer = Steps(Index)(Top)
            If Answer IsNot Nothing Then Index += 1
        ElseIf IsMessage(Top) Then
            Answer = Sub() Top.Controls.OfType(Of Button).First().PerformClick()
        End If
        If Answer IsNot Nothing Then
            ' The answer runs from the form's own loop, since the timer does not tick again while
            ' this handler runs, and an answer may open the next dialog.
            Posted = True
            Waited = 0
            Top.BeginInvoke(Sub()
                                Posted = False
                                Answer()
                            End Sub)
            Return
        End If
        Waited += 1
        If Waited > 100 Then
            Messages.Add("Unanswered: " & Top.Text)
            Top.Close()
            Waited = 0
        End If
    End Sub

    Private Shared Function IsMessage(ByVal Shown As Form) As Boolean
        Return Shown.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Sub Click(ByVal Shown As Form, ByVal Caption As String)
        Shown.Controls.OfType(Of Button).First(Function(b) b.Text = Caption).PerformClick()
    End Sub

    ''' <summary>Presses a message box's button: OK, Yes or No.</summary>
    Shared Function Press(ByVal Caption As String) As Func(Of Form, Action)
        Return Function(Shown) If(IsMessage(Shown), Sub() Click(Shown, Caption), Nothing)
    End Function

    ''' <summary>Types into an InputBox and presses OK.</summary>
    Shared Function Type(ByVal Text As String) As Func(Of Form, Action)
        Return Function(Shown) If(Shown.GetType() Is GetType(Form) AndAlso Shown.Controls.OfType(Of TextBox).Any(),
                                  Sub()
                                      Shown.Controls.OfType(Of TextBox).First().Text = Text
                                      Click(Shown, "OK")
                                  End Sub, Nothing)
    End Function

    ''' <summary>Types a path into an open or save dialog and presses Open or Save.</summary>
    Shared Function Choose(ByVal Path As String) As Func(Of Form, Action)
        Return Function(Shown) If(Shown.GetType().Name = "DialogForm",
                                  Sub()
                                      Shown.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                                      Shown.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                  End Sub, Nothing)
    End Function

    ''' <summary>Works a form of the program, such as Form3, Form2 or Form4.</summary>
    Shared Function Use(Of T As Form)(ByVal Work As Action(Of T)) As Func(Of Form, Action)
        Return Function(Shown) If(TypeOf Shown Is T, Sub() Work(DirectCast(Shown, T)), Nothing)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
        Assert.True(Index = Steps.Length, "Steps left unanswered: " & Steps.Length - Index & "; messages: " & String.Join(" / ", Messages))
    End Sub
End Class
