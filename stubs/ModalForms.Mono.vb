' Not on Windows: Mono ends ShowDialog when the dialog hides, as Windows does, but enables the
' windows that the dialog disabled only when it closes. The setup screen and the version dialog end
' by hiding, so here their hiding while modal counts as closing.

Partial Public Class Frm_Setup
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Modal AndAlso Not Visible Then OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Public Class Frm_Version
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Modal AndAlso Not Visible Then OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class
