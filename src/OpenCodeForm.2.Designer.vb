Partial Class OpenCodeForm
    Inherits System.Windows.Forms.Form

End Class
