Imports System.Threading

''' <summary>
''' Runs the program's own Sub Main on a UI thread and plays a script of steps inside its message
''' loops: each step waits for its condition, then acts. Message boxes are read and closed, a save
''' dialog is accepted with the name the program proposed, and an input box gets Answer.
''' </summary>
Public Class Ui
    Public Shared Messages As New List(Of String)
    Public Shared Answer As String = ""
    Private ReadOnly mSteps As New List(Of KeyValuePair(Of Func(Of Boolean), Action))
    Private mIndex As Integer
    Private mFailure As Exception
    Private mInvoker As Control
    Private ReadOnly mWatch As New Diagnostics.Stopwatch

    Public Function [Then](ByVal cond As Func(Of Boolean), ByVal act As Action) As Ui
        mSteps.Add(New KeyValuePair(Of Func(Of Boolean), Action)(cond, act))
        Return Me
    End Function

    ''' <summary>Waits for the print-range dialog, then acts.</summary>
    Public Function OnDialog(ByVal act As Action) As Ui
        Return [Then](Function() OnlyVisible(gFrmプリント範囲), act)
    End Function

    ''' <summary>Waits for the extraction form, then acts.</summary>
    Public Function OnExtraction(ByVal act As Action) As Ui
        Return [Then](Function() OnlyVisible(gFrm抽出表示), act)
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

    Public Sub Run()
        Messages.Clear()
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
        Try
            ModSK2911_Main.Main()
        Catch ex As Exception
            If mFailure Is Nothing Then mFailure = ex
        End Try
        timer.Stop()
        timer.Dispose()
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim strType As String = f.GetType().Name
            If strType.Contains("MessageBox") Then
                Messages.Add(fncMessageText(f))
                f.Close()
            ElseIf strType.Contains("FileDialog") Then
                CType(f.AcceptButton, IButtonControl).PerformClick()
            ElseIf strType.Contains("InputBox") OrElse strType.Contains("InputForm") Then
                subAnswer(f)
            End If
        Next
        If mFailure Is Nothing AndAlso mWatch.Elapsed.TotalSeconds > 120 Then
            mFailure = New TimeoutException("step " & (mIndex + 1) & " was not reached")
        End If
        If mFailure IsNot Nothing Then
            subCloseAll()
            Return
        End If
        If mIndex < mSteps.Count AndAlso mSteps(mIndex).Key.Invoke() Then
            Dim act As Action = mSteps(mIndex).Value
            mIndex += 1
            mInvoker.BeginInvoke(New Action(Sub()
                                                Try
                                                    act()
                                                Catch ex As Exception
                                                    mIndex -= 1
                                                    mFailure = ex
                                                End Try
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
        If f.AcceptButton IsNot Nothing Then
            f.AcceptButton.PerformClick()
        Else
            CType(fncAll(f).First(Function(c) TypeOf c Is Button), Button).PerformClick()
        End If
    End Sub

    Public Shared Function fncAll(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(fncAll(c)))
    End Function
End Class
