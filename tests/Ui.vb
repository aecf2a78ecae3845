Imports System.Threading

''' <summary>
''' Runs the program's own Sub Main on a UI thread and plays a script of steps inside its message
''' loops: each step waits for its condition, then acts. Message boxes are read and closed (no to a
''' yes-or-no question), a save dialog is accepted with the name the program proposed (cancelled
''' while CancelFile is set), and an input box gets Answer.
''' </summary>
Public Class Ui
    Public Shared Messages As New List(Of String)
    Public Shared Answer As String = ""
    Public Shared CancelFile As Boolean
    Private ReadOnly mSteps As New List(Of KeyValuePair(Of Func(Of Form), Action))
    Private ReadOnly mRunning As New Stack(Of List(Of Form))
    Private mIndex As Integer
    Private mFailure As Exception
    Private mInvoker As Control
    Private ReadOnly mWatch As New Diagnostics.Stopwatch

    ''' <summary>
    ''' Waits until the form is on top and no earlier step is still running over it (a step still
    ''' running inside a form it opened itself lets that form's steps go on), then acts.
    ''' </summary>
    Public Function [Then](ByVal target As Func(Of Form), ByVal act As Action) As Ui
        mSteps.Add(New KeyValuePair(Of Func(Of Form), Action)(target, act))
        Return Me
    End Function

    Public Function OnDialog(ByVal act As Action) As Ui
        Return [Then](Function() gFrmプリント範囲, act)
    End Function

    Public Function OnExtraction(ByVal act As Action) As Ui
        Return [Then](Function() gFrm抽出表示, act)
    End Function

    Public Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As Ui
        Return [Then](Function() Application.OpenForms.OfType(Of T)().LastOrDefault(), Sub() act(Application.OpenForms.OfType(Of T)().Last()))
    End Function

    Private Function fncReady(ByVal frm As Form) As Boolean
        Return OnlyVisible(frm) AndAlso (mRunning.Count = 0 OrElse Not mRunning.Peek().Contains(frm))
    End Function

    ''' <summary>True when frm is shown and no later-opened form of the program stands above it.</summary>
    Public Shared Function OnlyVisible(ByVal frm As Form) As Boolean
        If frm Is Nothing OrElse Not frm.Visible Then Return False
        Dim forms = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
        Return forms.Count > 0 AndAlso forms.Last() Is frm
    End Function

    ''' <summary>Presses a function key on a form's panel (keys 13 to 24 are Shift+F1 to Shift+F12).</summary>
    Public Shared Sub Press(ByVal panel As cntFkeyPanel.cntFkeyPanel, ByVal intKey As Integer)
        panel.cntFkey_Down_Chk(intKey)
    End Sub

    ''' <summary>Clicks a row of a grid: it becomes the current row and the grid's CellClick runs.</summary>
    Public Shared Sub ClickRow(ByVal grid As DataGridView, ByVal intRow As Integer)
        grid.CurrentCell = grid.Rows(intRow).Cells(1)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(1, intRow)})
    End Sub

    Public Sub Run()
        Messages.Clear()
        CancelFile = False
        Dim th As New Thread(AddressOf subThread)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(180000) Then
            Throw New TimeoutException("the program did not end")
        End If
        If mFailure IsNot Nothing Then
            Throw New Exception("step " & mIndex & " failed: " & mFailure.Message, mFailure)
        End If
        If mIndex < mSteps.Count Then
            Throw New Exception("the program ended before step " & (mIndex + 1))
        End If
    End Sub

    Private Sub subThread()
        mInvoker = New Control
        Dim h As IntPtr = mInvoker.Handle
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf subTick
        mWatch.Start()
        timer.Start()
        ' An exception in an event handler goes to ThreadException, which Mono only prints.
        Dim onException As Threading.ThreadExceptionEventHandler = Sub(s, e) If mFailure Is Nothing Then mFailure = e.Exception
        AddHandler Application.ThreadException, onException
        Try
            ModSK2911_Main.Main()
        Catch ex As Exception
            If mFailure Is Nothing Then mFailure = ex
        End Try
        RemoveHandler Application.ThreadException, onException
        timer.Stop()
        timer.Dispose()
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        ' A step waits a tick after a dialog is answered, so the code that showed it runs on first.
        Dim blnAnswered As Boolean = False
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim strType As String = f.GetType().Name
            If strType.Contains("MessageBox") Then
                Messages.Add(fncMessageText(f))
                f.Close()
                blnAnswered = True
            ElseIf strType = "DialogForm" AndAlso f.Visible Then
                If CancelFile Then f.CancelButton.PerformClick() Else f.AcceptButton.PerformClick()
                blnAnswered = True
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Visible Then
                subAnswer(f)
                blnAnswered = True
            End If
        Next
        If blnAnswered Then Return
        If mFailure Is Nothing AndAlso mWatch.Elapsed.TotalSeconds > 120 Then
            mFailure = New TimeoutException("step " & (mIndex + 1) & " was not reached; open: " & String.Join(",", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & ":" & f.Visible)) & "; running " & mRunning.Count & "; messages " & String.Join("|", Messages))
        End If
        If mFailure IsNot Nothing Then
            subCloseAll()
            Return
        End If
        If mIndex < mSteps.Count AndAlso fncReady(mSteps(mIndex).Key.Invoke()) Then
            Dim act As Action = mSteps(mIndex).Value
            mIndex += 1
            mRunning.Push(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList())
            mInvoker.BeginInvoke(New Action(Sub()
                                                Try
                                                    act()
                                                Catch ex As Exception
                                                    If mFailure Is Nothing Then mFailure = ex
                                                End Try
                                                mRunning.Pop()
                                            End Sub))
        End If
    End Sub

    Private Shared Sub subCloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
    End Sub

    Private Shared Function fncMessageText(ByVal f As Form) As String
        Dim strText As String = ""
        For Each fi As Reflection.FieldInfo In f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If fi.FieldType Is GetType(String) Then
                Dim s As String = CStr(fi.GetValue(f))
                If s IsNot Nothing AndAlso s.Length > strText.Length AndAlso s <> f.Text Then strText = s
            End If
        Next
        Return strText
    End Function

    Private Shared Sub subAnswer(ByVal f As Form)
        For Each c As Control In fncAll(f)
            If TypeOf c Is TextBox Then c.Text = Answer
        Next
        f.AcceptButton.PerformClick()
    End Sub

    Public Shared Function fncAll(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(fncAll(c)))
    End Function
End Class
