Public Class LineProfertyForm
    Inherits System.Windows.Forms.Form

End Class
