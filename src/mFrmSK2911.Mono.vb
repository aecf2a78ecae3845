Partial Public Class mFrmSK2911

    Private mblnClosed As Boolean
    Private mblnLoading As Boolean

    ''' <summary>
    ''' Load closes the form when the screen definition cannot be read. .NET then only ends
    ''' ShowDialog: Shown is skipped and FormClosed runs once Load is over. Mono raises Shown over
    ''' the unread definition, and closes at once, so FormClosed frees the shared objects that the
    ''' rest of Load still uses; this keeps to the .NET behaviour.
    ''' </summary>
    Public Shadows Sub Close()
        mblnClosed = True
        If Not mblnLoading Then
            MyBase.Close()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        mblnLoading = True
        MyBase.OnLoad(e)
        mblnLoading = False
        If mblnClosed Then
            MyBase.Close()
        End If
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        If Not mblnClosed Then
            MyBase.OnShown(e)
        End If
    End Sub

End Class
