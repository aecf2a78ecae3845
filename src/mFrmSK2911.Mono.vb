Partial Public Class mFrmSK2911

    Private mblnClosed As Boolean

    ''' <summary>
    ''' Load closes the form when the screen definition cannot be read. .NET then skips Shown, while
    ''' Mono still raises it over the unread definition; this keeps to the .NET behaviour.
    ''' </summary>
    Public Shadows Sub Close()
        mblnClosed = True
        MyBase.Close()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        If Not mblnClosed Then
            MyBase.OnShown(e)
        End If
    End Sub

End Class
