Public Class TextPropertyForm
    Inherits System.Windows.Forms.Form

End Class
