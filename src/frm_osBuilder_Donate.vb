''' <summary>
''' The window of the hidden "Donate!" menu item: a plain form with no payment or web code.
''' </summary>
Public Class frm_osBuilder_Donate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Donate!"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
    End Sub
End Class
