Public Class EllipesPropertyForm
    Inherits System.Windows.Forms.Form

End Class
