Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Reflection


Partial Module FunctionCollection

    ''' <summary>
    ''' 获取指针
    ''' </summary>
    ''' <param name="a"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCursor(ByVal a)
        ' Any failure while building a pointer, such as a missing resource or a failed icon
        ' conversion, is caught and ignored, so the function returns Nothing and callers must
        ' handle Nothing.
        Try
            ' Modes not listed here fall out of the Select and also return Nothing.
            Select Case a
                Case Data.CursorStatue.AddPicture
                    Dim newCursor As Cursor
                    ' Image modes build their Bitmap and icon handle once per mode, and later calls
                    ' return the same Cursor object for that mode.
                    newCursor = ImageCursor(a, Function() My.Resources.image)
                    Return newCursor
                Case Data.CursorStatue.AddText
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.base_text)
                    Return newCursor
                Case Data.CursorStatue.Normal
                    ' Resize, move and normal modes return the shared system pointers from Cursors
                    ' instead of building new ones.
                    Return Cursors.Default
                Case Data.CursorStatue.LeftBottomToRightTop
                    Return Cursors.SizeNESW
                Case Data.CursorStatue.LeftTopToRightBottom
                    Return Cursors.SizeNWSE
                Case Data.CursorStatue.LeftToRight
                    Return Cursors.SizeWE
                Case Data.CursorStatue.Move
                    Return Cursors.SizeAll
                Case Data.CursorStatue.TopToBottom
                    Return Cursors.SizeNS
                ' Enlarge and Shrink use separate image resources, so the zoom direction is shown
                ' by the pointer alone.
                Case Data.CursorStatue.Enlarge
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.d)
                    Return newCursor
                Case Data.CursorStatue.Shrink
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.x)
                    Return newCursor
                Case Data.CursorStatue.AddLine
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.LineControl_10293)
                    Return newCursor
                Case Data.CursorStatue.AddRec
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.RectangleElement_10723)
                    Return newCursor
                Case Data.CursorStatue.AddEllipse
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources.EllipseElement_10707)
                    Return newCursor
                Case Data.CursorStatue.AnyLocation
                    Dim newCursor As Cursor
                    newCursor = ImageCursor(a, Function() My.Resources._1859961616)
                    Return newCursor
            End Select
        Catch e As Exception
        End Try
    End Function

    Private ImageCursors As New Dictionary(Of Object, Cursor)

    ''' <summary>
    ''' The cursor for an image mode, built from its resource on the first call only; reading a
    ''' resource makes a new Bitmap each time, so it is not read again once the cursor exists.
    ''' </summary>
    Private Function ImageCursor(ByVal key As Object, ByVal source As Func(Of Bitmap)) As Cursor
        Dim cached As Cursor = Nothing
        If ImageCursors.TryGetValue(key, cached) Then Return cached
        Using resource As Bitmap = source(), image As New Bitmap(resource)
            cached = New Cursor(image.GetHicon())
        End Using
        ImageCursors(key) = cached
        Return cached
    End Function


End Module
