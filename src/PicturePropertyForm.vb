Public Class PicturePropertyForm
    Inherits System.Windows.Forms.Form

End Class
