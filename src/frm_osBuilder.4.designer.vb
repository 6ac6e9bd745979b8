Partial Class frm_osBuilder
    Inherits System.Windows.Forms.Form

End Class
