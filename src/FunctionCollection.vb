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
                    ' Image modes build their Bitmap and icon handle once per mode, and later calls
                    ' return the same Cursor object for that mode.
                    Return ImageCursor(a, Function() My.Resources.image)
                Case Data.CursorStatue.AddText
                    Return ImageCursor(a, Function() My.Resources.base_text)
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
                    Return ImageCursor(a, Function() My.Resources.d)
                Case Data.CursorStatue.Shrink
                    Return ImageCursor(a, Function() My.Resources.x)
                Case Data.CursorStatue.AddLine
                    Return ImageCursor(a, Function() My.Resources.LineControl_10293)
                Case Data.CursorStatue.AddRec
                    Return ImageCursor(a, Function() My.Resources.RectangleElement_10723)
                Case Data.CursorStatue.AddEllipse
                    Return ImageCursor(a, Function() My.Resources.EllipseElement_10707)
                Case Data.CursorStatue.AnyLocation
                    Return ImageCursor(a, Function() My.Resources._1859961616)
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
