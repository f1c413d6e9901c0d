''' <summary>
''' Progress window that CSMO shows and updates during backup and restore.
''' </summary>
Public Class frmFortschritt

    Private Sub frmFortschritt_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
