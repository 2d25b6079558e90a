Partial Public Class Form0_Main
    Inherits System.Windows.Forms.Form

#Region "事件處理 (Event)"

    ''' <summary>
    ''' Fires only when Checked changes, not at load, so both radio buttons must start with Visible
    ''' matching the box's initial state.
    ''' </summary>
    Private Sub EnaNearToEndPaperMsg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnaNearToEndPaperMsg.CheckedChanged
        If EnaNearToEndPaperMsg.Checked Then
            always.Visible = True
            restricted.Visible = True
        Else
            always.Visible = False
            restricted.Visible = False
        End If
    End Sub

#End Region

End Class
