' Stand-in for the outside TextOnPath component: draws a string along a GraphicsPath into a bitmap.
' Only the members that VELBEVEX calls are here.
Public Enum TextPosition
    OverPath
    CenterPath
    UnderPath
End Enum

Public Class TextOnPath
    Public Property FontTOP As Font
    Public Property FillColorTOP As Color
    Public Property ColorTOP As Color
    Public Property TextTOP As String
    Public Property ShowPath As Boolean
    Public Property PathDirectionTOP As Integer
    Public Property PathAlignTOP As Integer
    Public Property LetterSpacePercentage As Integer
    Public Property TextPathPosition As TextPosition
    Public Property PathDataTOP As Drawing2D.PathData

    Public ReadOnly Property TextOnPathBitmap As Bitmap
        Get
            Throw New NotImplementedException()
        End Get
    End Property
End Class
