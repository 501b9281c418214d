Partial Class Admin
    Inherits System.Windows.Forms.Form

End Class
