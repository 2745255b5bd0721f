Option Explicit On
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Module FunctionCollection
    ''' <summary>
    ''' Asks for a path, then writes one job file: a 2048-byte 128×128 preview, the command stream
    ''' for intDrawMode, and, in modes 0 and 1, the project layout. The overlap regions are rebuilt
    ''' first unless BeginDrawForm is visible.
    ''' </summary>
    Public Function SaveFile()
        ' One stream, fsr, and one writer over it, bw, carry the whole job file. The bytes go out
        ' strictly in write order: first the preview, then the command stream for intDrawMode,
        ' then, in modes 0 and 1, the project layout. Each preview branch writes exactly 2048
        ' bytes before anything else touches bw, so the command stream always begins at byte
        ' offset 2048. A reader can skip the preview with a fixed seek instead of parsing it.
        Dim fsr As System.IO.FileStream
        ' BinaryWriter stores each primitive in little-endian order, with a fixed size for its
        ' type: one byte for a Byte or Boolean, four for an Integer or Single, and a length prefix
        ' before a String. Those sizes define every offset in the saved file. Changing the
        ' declared type of any variable written through bw, even from Integer to Long, moves every
        ' field after it and changes what a reader must expect.
        Dim bw As System.IO.BinaryWriter
        ' bw1 gathers preview bits. It is a plain local, not Static, so it is 0 when each call
        ' starts. Only one of the four preview branches runs per call, so the first preview byte
        ' never carries bits from an earlier save. Each step doubles it and adds the new bit.
        ' Example: the bits 1, 0, 1, 1, 0, 0, 0, 1 give 128 + 32 + 16 + 1 = 177.
        Dim bw1 As Byte
        ' The starting folder is set to this fixed path on every call, before the dialog is shown.
        ' RestoreDirectory below governs what happens to the process's current directory after the
        ' dialog closes, not where it opens.
        MainForm.SaveFileDialog1.InitialDirectory = "D:\"
        ' The filter string pairs a description with a pattern, separated by "|". With a single
        ' pair, the dialog offers one file type, and only names matching *.edtx are listed while
        ' the user browses.
        MainForm.SaveFileDialog1.Filter = "(.edtx)|*.edtx"
        ' RestoreDirectory makes the dialog put the process's current directory back when it
        ' closes. Browsing to another folder here therefore does not move the current directory
        ' that relative paths resolve against later in the run.
        MainForm.SaveFileDialog1.RestoreDirectory = True
        ' FilterIndex counts from 1, so 1 selects the only filter pair defined above. Index 0
        ' would not name any pair.
        MainForm.SaveFileDialog1.FilterIndex = 1
        MainForm.SaveFileDialog1.Title = "save"
        ' AddExtension lets the dialog append an extension to a name typed without one, before the
        ' full path comes back through FileName and is copied into strFileName.
        MainForm.SaveFileDialog1.AddExtension = True
        ' CheckPathExists makes the dialog refuse a path whose folder does not exist. File.Create
        ' below therefore gets a folder the dialog could find at the moment OK was pressed.
        MainForm.SaveFileDialog1.CheckPathExists = True
        ' ValidateNames makes the dialog reject names that contain characters not allowed in file
        ' names, so OK cannot return such a name.
        MainForm.SaveFileDialog1.ValidateNames = True
        ' ShowHelp adds a Help button to the dialog. Pressing it raises the dialog's HelpRequest
        ' event and leaves the dialog open.
        MainForm.SaveFileDialog1.ShowHelp = True
        ' OverwritePrompt asks for confirmation when the chosen file already exists. File.Create
        ' below empties such a file as soon as OK is accepted, so this prompt is the last point
        ' where the user can keep the old contents.
        MainForm.SaveFileDialog1.OverwritePrompt = True
        ' strFileName seeds the dialog and is replaced by the chosen path, so the next save starts
        ' from the last file.
        MainForm.SaveFileDialog1.FileName = strFileName
        ' Any result other than OK, such as Cancel or closing the dialog, skips the rest of the
        ' function. strFileName keeps its previous value, no file is opened or created, and
        ' neither message at the end is shown.
        If MainForm.SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The chosen path goes into the shared strFileName before it is checked. An empty
            ' result would therefore still replace the previously remembered name, and the next
            ' save would start from that empty value.
            strFileName = MainForm.SaveFileDialog1.FileName
            ' Only a non-empty path reaches the file work. An empty one falls through to the
            ' message box at the very end of the function, and nothing is created on disk.
            If strFileName <> "" Then
                ' fsr1 serves only to create or empty the target file. All the data is written
                ' through the second stream, fsr, opened inside whichever preview branch runs.
                Dim fsr1 As System.IO.FileStream
                ' File.Create empties an existing file. FileMode.Open below neither creates nor
                ' truncates, so this step both makes the file exist and keeps the tail of a longer
                ' old file from surviving a shorter save.
                fsr1 = System.IO.File.Create(strFileName)
                ' File.Create opens the file without sharing. It has to be closed before the
                ' FileStream in the preview branch opens the same path. While fsr1 stayed open,
                ' that second open would fail with an IOException and nothing would be written.
                fsr1.Close()
                ' W and H give the size of the scaled image inside the 128 × 128 preview. Both
                ' start at 128, and each branch recomputes only the shorter side. The longer side
                ' therefore always spans the full 128 pixels, and the other side shrinks in
                ' proportion.
                Dim H As Integer
                Dim W As Integer
                W = 128
                H = 128
                ' In mode 2 the preview comes from bitmapWholeBlackActivePicture and is packed
                ' straight from the scaled drawing. Modes 0 and 1 take bitmapWholeActivePicture
                ' instead, pass the scaled square through Black or Gray, and use the opposite bit
                ' polarity.
                If intDrawMode = enumDrawMode.Grbl Then
                    ' The comparison is strict, so a square source goes to the Else branch and
                    ' maps its height to 128. Both branches produce the same 128 × 128 placement
                    ' for a square, so the choice does not change the output.
                    If bitmapWholeBlackActivePicture.Width > bitmapWholeBlackActivePicture.Height Then
                        ' For a wide source, the width maps to 128 and the height scales by the
                        ' same factor. Assigning to Integer rounds the results. Example: 500×300
                        ' gives H = 77, singleProportion = 0.256 and intYS = 26, which centres the
                        ' image vertically.
                        H = W * bitmapWholeBlackActivePicture.Height / bitmapWholeBlackActivePicture.Width
                        ' singleProportion is the one scale factor applied to both sides of the
                        ' source. Using the same factor for width and height keeps the preview's
                        ' aspect ratio equal to the source's.
                        Dim singleProportion As Single
                        ' The "/" operator divides in floating point in Visual Basic, even between
                        ' two Integers, so the factor keeps its fraction. Integer division with
                        ' "\" would give 0 for any source wider than 128 pixels and collapse the
                        ' preview to nothing.
                        singleProportion = W / bitmapWholeBlackActivePicture.Width
                        Dim intXS As Integer
                        Dim intYS As Integer
                        ' A wide source already spans all 128 columns after scaling, so it needs
                        ' no horizontal offset.
                        intXS = 0
                        ' Assigning the Double result to an Integer rounds half to even. Example:
                        ' H = 75 gives (128 − 75) / 2 = 26.5, which becomes 26. The image then
                        ' leaves 26 blank rows above and 27 below.
                        intYS = (128 - H) / 2
                        ' Every branch of the preview code opens fsr and bw, so both are set once
                        ' this If is left.
                        fsr = New System.IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.Write)
                        ' The writer uses UTF-8 as its default string encoding. Only the "V2" tag
                        ' in the layout is written as a .NET String. The text and font names are
                        ' converted to UTF-16 bytes explicitly and written as raw byte blocks.
                        bw = New System.IO.BinaryWriter(fsr)
                        Dim bitmapWhole As Bitmap
                        ' The Bitmap(Image, Size) constructor redraws the whole source at the
                        ' requested size. Size takes Integers, so each Single product is rounded.
                        ' Example: a 500 × 300 source at 0.256 gives 128 × 76.8, which becomes 128
                        ' × 77 and matches H.
                        bitmapWhole = New Bitmap(bitmapWholeBlackActivePicture, New Size(bitmapWholeBlackActivePicture.Width * singleProportion, bitmapWholeBlackActivePicture.Height * singleProportion))
                        Dim bitmapTemp As Bitmap
                        ' The 128×128 target starts transparent with every channel at 0, so the
                        ' margins left by the centring read as R = 0 below.
                        bitmapTemp = New Bitmap(128, 128)
                        Dim G As Graphics
                        ' The Graphics object paints directly into bitmapTemp's pixels, so the
                        ' DrawImage call below changes the preview bitmap itself rather than a
                        ' copy.
                        G = System.Drawing.Graphics.FromImage(bitmapTemp)
                        ' Drawing at (intXS, intYS) places the scaled image inside the square.
                        ' Every pixel it does not cover keeps the transparent start value, which
                        ' is what makes the margins read as R = 0.
                        G.DrawImage(bitmapWhole, intXS, intYS)
                        ' The Graphics object is released before GetPixel runs. The drawing into
                        ' bitmapTemp is already complete, and holding a Graphics on a bitmap while
                        ' reading its pixels one by one adds nothing.
                        G.Dispose()
                        Dim i As Integer
                        Dim j As Integer
                        ' c counts how many bits have been shifted into bw1 since the last byte
                        ' was written. It runs from 0 to 8 and is reset when a byte goes out.
                        Dim c As UInteger
                        ' cTotal holds only the red component of the current pixel. Green, blue
                        ' and alpha never influence the preview, so a pure green pixel (R = 0)
                        ' counts the same as black or as a transparent margin.
                        Dim cTotal As UInteger
                        c = 0
                        cTotal = 0
                        ' The scaled copy is released as soon as it has been drawn into
                        ' bitmapTemp. Only the 128 × 128 square is read from here on.
                        bitmapWhole.Dispose()
                        ' Rows are scanned top to bottom and each row left to right; GetPixel
                        ' takes x before y. Only the red channel is tested. Each byte holds eight
                        ' pixels with the first in the high bit, so the preview is 2048 bytes.
                        ' Because 128 is a multiple of 8, no partial byte is left at the end.
                        For i = 0 To 127
                            For j = 0 To 127
                                Dim originalColor As Color
                                ' GetPixel takes the column first, so j walks across a row and i
                                ' walks down the rows. Swapping the two would transpose the
                                ' preview.
                                originalColor = bitmapTemp.GetPixel(j, i)
                                cTotal = originalColor.R
                                ' Only a red value of exactly 0 takes this branch. A red value of
                                ' 1 is treated the same as 255, so the test is a strict zero
                                ' check, not a threshold.
                                If cTotal = 0 Then
                                    ' In mode 2, R = 0 becomes bit 0 and any other red value
                                    ' becomes bit 1.
                                    bw1 = bw1 * 2 + 0
                                Else
                                    bw1 = bw1 * 2 + 1
                                End If
                                c += 1
                                ' Resetting after eight bits keeps bw1 within 0 to 255 before the
                                ' next byte starts.
                                If c = 8 Then
                                    ' Writing a Byte adds exactly one byte to the file. Each group
                                    ' of eight pixels becomes one byte, so each 128-pixel row adds
                                    ' 16 bytes and the 128 rows add 2048.
                                    bw.Write(bw1)
                                    ' Clearing bw1 makes the next byte start from 0. Without this,
                                    ' the ninth doubling would push the value past 255, and the
                                    ' implicit conversion back to Byte would overflow.
                                    bw1 = 0
                                    c = 0
                                End If
                            Next
                        Next
                        ' bitmapTemp is released once its 2048 bytes are in the file. fsr and bw
                        ' stay open for the command stream and layout that follow.
                        bitmapTemp.Dispose()
                    Else
                        ' For a tall or square source, the height maps to 128. Example: 250×500
                        ' gives W = 64 and intXS = 32. A square image gives W = 128 and intXS = 0.
                        W = H * bitmapWholeBlackActivePicture.Width / bitmapWholeBlackActivePicture.Height
                        ' In the tall branch the factor follows the height. Example: a 250 × 500
                        ' source gives 128 / 500 = 0.256, the same factor a 500 × 250 source would
                        ' get in the wide branch.
                        Dim singleProportion As Single
                        singleProportion = H / bitmapWholeBlackActivePicture.Height
                        Dim intXS As Integer
                        Dim intYS As Integer
                        ' The horizontal offset centres the narrower image. For W = 64 it is (128
                        ' − 64) / 2 = 32 exactly. For W = 77 it is 25.5, which rounds half to even
                        ' and becomes 26.
                        intXS = (128 - W) / 2
                        ' A tall or square source already spans all 128 rows after scaling, so it
                        ' needs no vertical offset.
                        intYS = 0
                        ' The file is opened the same way as in the wide branch. Only one of the
                        ' four preview branches runs per call, so the file is opened exactly once
                        ' after File.Create.
                        fsr = New System.IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.Write)
                        bw = New System.IO.BinaryWriter(fsr)
                        Dim bitmapWhole As Bitmap
                        ' Example: a 250 × 500 source scaled by 0.256 becomes 64 × 128. Drawn at
                        ' intXS = 32, it fills columns 32 to 95, and columns 0 to 31 and 96 to 127
                        ' stay blank.
                        bitmapWhole = New Bitmap(bitmapWholeBlackActivePicture, New Size(bitmapWholeBlackActivePicture.Width * singleProportion, bitmapWholeBlackActivePicture.Height * singleProportion))
                        Dim bitmapTemp As Bitmap
                        bitmapTemp = New Bitmap(128, 128)
                        Dim G As Graphics
                        G = System.Drawing.Graphics.FromImage(bitmapTemp)
                        ' The tall image starts at the top edge and is centred across, so the
                        ' blank margins appear on the left and right instead of above and below.
                        G.DrawImage(bitmapWhole, intXS, intYS)
                        G.Dispose()
                        ' The scaled copy is released once drawn. Only the 128 × 128 square is
                        ' scanned below.
                        bitmapWhole.Dispose()
                        Dim i As Integer
                        Dim j As Integer
                        Dim c As UInteger
                        Dim cTotal As UInteger
                        c = 0
                        cTotal = 0
                        For i = 0 To 127
                            For j = 0 To 127
                                Dim originalColor As Color
                                ' The scan order matches the wide branch: rows from the top, each
                                ' row left to right. The leftmost of each group of eight pixels
                                ' lands in the high bit of its byte.
                                originalColor = bitmapTemp.GetPixel(j, i)
                                cTotal = originalColor.R
                                ' As in the wide mode 2 branch, a red value of 0 becomes a 0 bit.
                                ' That includes every blank margin pixel, so in mode 2 the side
                                ' margins pack as zero bits.
                                If cTotal = 0 Then
                                    bw1 = bw1 * 2 + 0
                                Else
                                    bw1 = bw1 * 2 + 1
                                End If
                                c += 1
                                ' A byte is written as its eighth bit arrives. Since 128 columns
                                ' divide evenly by eight, each row ends exactly on a byte boundary
                                ' and no bits carry into the next row.
                                If c = 8 Then
                                    bw.Write(bw1)
                                    bw1 = 0
                                    c = 0
                                End If
                            Next
                        Next
                        ' The preview bitmap is released after its 2048 bytes are written. The
                        ' stream stays open for the rest of the file.
                        bitmapTemp.Dispose()
                    End If
                Else
                    ' Modes 0 and 1 base the preview on bitmapWholeActivePicture. The split
                    ' between wide and tall sources and the centring arithmetic are the same as in
                    ' mode 2. Only the source bitmap, the Black or Gray step and the bit polarity
                    ' differ.
                    If bitmapWholeActivePicture.Width > bitmapWholeActivePicture.Height Then
                        ' Example: a 600 × 200 source gives H = 128 × 200 / 600 ≈ 42.67. Assigning
                        ' that to an Integer rounds it to 43.
                        H = W * bitmapWholeActivePicture.Height / bitmapWholeActivePicture.Width
                        Dim singleProportion As Single
                        ' For the same 600 × 200 source the factor is 128 / 600 ≈ 0.2133. Both
                        ' sides are multiplied by it when the scaled copy is made.
                        singleProportion = W / bitmapWholeActivePicture.Width
                        Dim intXS As Integer
                        Dim intYS As Integer
                        intXS = 0
                        ' With H = 43 the top offset is (128 − 43) / 2 = 42.5, which rounds half
                        ' to even and becomes 42. The image then covers rows 42 to 84.
                        intYS = (128 - H) / 2
                        ' The stream and writer are created here or in one of the three sibling
                        ' branches, never in two, so exactly one open stream exists when the
                        ' preview ends.
                        fsr = New System.IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.Write)
                        bw = New System.IO.BinaryWriter(fsr)
                        Dim bitmapWhole As Bitmap
                        ' For the 600 × 200 example, 600 × 0.2133 rounds to 128 and 200 × 0.2133
                        ' to 43, so the scaled copy measures 128 × 43, matching W and H.
                        bitmapWhole = New Bitmap(bitmapWholeActivePicture, New Size(bitmapWholeActivePicture.Width * singleProportion, bitmapWholeActivePicture.Height * singleProportion))
                        Dim bitmapTemp As Bitmap
                        ' The square starts with every channel at 0, so its margins have R = 0. In
                        ' these modes that becomes a 1 bit, unless Black or Gray changes those
                        ' margin pixels before the scan.
                        bitmapTemp = New Bitmap(128, 128)
                        Dim G As Graphics
                        G = System.Drawing.Graphics.FromImage(bitmapTemp)
                        ' The scaled image is drawn at the centring offset. Black or Gray then
                        ' receive the whole square, drawn area and margins alike.
                        G.DrawImage(bitmapWhole, intXS, intYS)
                        G.Dispose()
                        ' The scaled copy is released before Black or Gray run, so only bitmapTemp
                        ' is alive while the preview is processed.
                        bitmapWhole.Dispose()
                        ' Only the Black and Gray values have cases. Any other intDrawMode value
                        ' reaching this branch leaves the preview exactly as drawn, and it is
                        ' packed without processing.
                        Select Case intDrawMode
                            Case enumDrawMode.Black
                                ' Black and Gray take the height before the width, the same order
                                ' as the region calls further down. Here they run over the whole
                                ' 128×128 preview, margins included.
                                bitmapTemp = Black(bitmapTemp, 0, 0, bitmapTemp.Height, bitmapTemp.Width)
                            Case enumDrawMode.Gray
                                ' Gray takes the same arguments as Black, the whole square with
                                ' its height first. The bitmap it returns replaces bitmapTemp and
                                ' is the one scanned and disposed below.
                                bitmapTemp = Gray(bitmapTemp, 0, 0, bitmapTemp.Height, bitmapTemp.Width)
                        End Select
                        Dim i As Integer
                        Dim j As Integer
                        Dim c As UInteger
                        Dim cTotal As UInteger
                        c = 0
                        cTotal = 0
                        For i = 0 To 127
                            For j = 0 To 127
                                Dim originalColor As Color
                                ' Pixels are read from whatever bitmap Black or Gray returned, or
                                ' from the plain drawing when neither case matched.
                                originalColor = bitmapTemp.GetPixel(j, i)
                                cTotal = originalColor.R
                                ' Modes 0 and 1 use the opposite polarity to mode 2: R = 0 becomes
                                ' bit 1.
                                If cTotal = 0 Then
                                    ' A red value of 0 becomes a 1 bit here. Where mode 2 would
                                    ' write 1 for a pixel, modes 0 and 1 write 0, and the reverse.
                                    bw1 = bw1 * 2 + 1
                                Else
                                    bw1 = bw1 * 2 + 0
                                End If
                                c += 1
                                If c = 8 Then
                                    ' Each completed byte goes straight to the file. The preview
                                    ' is never buffered in memory, so bw's position advances one
                                    ' byte per eight pixels.
                                    bw.Write(bw1)
                                    bw1 = 0
                                    c = 0
                                End If
                            Next
                        Next
                        ' This disposes the bitmap returned by Black or Gray, which is the one
                        ' bitmapTemp now refers to.
                        bitmapTemp.Dispose()
                    Else
                        ' Example: a 200 × 600 source gives W = 128 × 200 / 600 ≈ 42.67, rounded
                        ' to 43. The centring below then places it at columns 42 to 84.
                        W = H * bitmapWholeActivePicture.Width / bitmapWholeActivePicture.Height
                        Dim singleProportion As Single
                        ' For a 200 × 600 source the factor is 128 / 600 ≈ 0.2133, taken from the
                        ' height because that is the longer side here.
                        singleProportion = H / bitmapWholeActivePicture.Height
                        Dim intXS As Integer
                        Dim intYS As Integer
                        ' With W = 43 the left offset is (128 − 43) / 2 = 42.5, which rounds half
                        ' to even and becomes 42. One more blank column is left on the right than
                        ' on the left.
                        intXS = (128 - W) / 2
                        intYS = 0
                        fsr = New System.IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.Write)
                        bw = New System.IO.BinaryWriter(fsr)
                        Dim bitmapWhole As Bitmap
                        ' For the 200 × 600 example the scaled copy measures 43 × 128 and is drawn
                        ' into the square at x = 42.
                        bitmapWhole = New Bitmap(bitmapWholeActivePicture, New Size(bitmapWholeActivePicture.Width * singleProportion, bitmapWholeActivePicture.Height * singleProportion))
                        Dim bitmapTemp As Bitmap
                        bitmapTemp = New Bitmap(128, 128)
                        Dim G As Graphics
                        G = System.Drawing.Graphics.FromImage(bitmapTemp)
                        G.DrawImage(bitmapWhole, intXS, intYS)
                        G.Dispose()
                        bitmapWhole.Dispose()
                        ' As in the wide branch, Black or Gray work over the whole 128 × 128
                        ' square, so the side margins go through the same processing as the image.
                        Select Case intDrawMode
                            Case enumDrawMode.Black
                                bitmapTemp = Black(bitmapTemp, 0, 0, bitmapTemp.Height, bitmapTemp.Width)
                            Case enumDrawMode.Gray
                                bitmapTemp = Gray(bitmapTemp, 0, 0, bitmapTemp.Height, bitmapTemp.Width)
                        End Select
                        Dim i As Integer
                        Dim j As Integer
                        Dim c As UInteger
                        Dim cTotal As UInteger
                        c = 0
                        cTotal = 0
                        For i = 0 To 127
                            For j = 0 To 127
                                Dim originalColor As Color
                                ' Red alone decides the bit. The other channels of the processed
                                ' pixel are read but never examined.
                                originalColor = bitmapTemp.GetPixel(j, i)
                                cTotal = originalColor.R
                                ' Margin pixels and any pixel whose red is exactly 0 become 1
                                ' bits, the reverse of mode 2's packing.
                                If cTotal = 0 Then
                                    bw1 = bw1 * 2 + 1
                                Else
                                    bw1 = bw1 * 2 + 0
                                End If
                                c += 1
                                If c = 8 Then
                                    bw.Write(bw1)
                                    bw1 = 0
                                    c = 0
                                End If
                            Next
                        Next
                        ' The processed preview is released. Its 2048 bytes are already in the
                        ' file, and the stream stays open.
                        bitmapTemp.Dispose()
                    End If
                End If
                ' When BeginDrawForm is visible, this whole rebuild is skipped. The command stream
                ' below then uses intLength, the region arrays and the black or gray bitmap as
                ' they already stand.
                If BeginDrawForm.Visible = True Then
                Else
                    ' A new 500×500 bitmap is assigned before RefreshDrawActive runs. The mode 0
                    ' and 1 branches below take bitmapWholeDrawPicture as their base.
                    bitmapWholeDrawPicture = New Bitmap(500, 500)
                    MainForm.RefreshDrawActive()
                    Dim pictureActiveNowNumber As Integer
                    pictureActiveNowNumber = intSelectedPictureTotal
                    ' intDrawCount counts up to intPictureCount in the loop below, and
                    ' intSelectedPictureTotal is cleared here. Both values are written into the
                    ' project layout later in this function.
                    intDrawCount = 0
                    intSelectedPictureTotal = 0
                    ' Refresh invalidates the form and repaints it immediately, before the long
                    ' overlap and region computations below keep the thread busy.
                    ActiveForm.Refresh()
                    ' sizeDrawSize and pointDrawStartPoint are filled from index 1, so index 0 is
                    ' never set here.
                    For pictureActiveCount = 0 To intPictureCount - 1
                        ' intDrawCount was reset to 0 just before the loop, so on each pass it
                        ' equals pictureActiveCount + 1 and names the slot for the current object.
                        intDrawCount = intDrawCount + 1
                        ' ReDim Preserve grows the array by one slot and keeps the entries already
                        ' filled. After n passes both arrays hold n + 1 slots, numbered 0 to n.
                        ReDim Preserve pointDrawStartPoint(intDrawCount)
                        ReDim Preserve sizeDrawSize(intDrawCount)
                        ' The draw size is cut at the right and bottom edges of
                        ' bitmapWholeActivePicture. Example: X = 480 and Width = 50 on a
                        ' 500-pixel-wide bitmap give a draw width of 20.
                        If pointPictureStartPosition(pictureActiveCount).X + sizePictureSize(pictureActiveCount).Width > bitmapWholeActivePicture.Width Then
                            ' The clip is measured against bitmapWholeActivePicture, not against
                            ' the freshly created 500 × 500 bitmapWholeDrawPicture. The draw sizes
                            ' therefore follow the design image's real size.
                            sizeDrawSize(intDrawCount).Width = bitmapWholeActivePicture.Width - pointPictureStartPosition(pictureActiveCount).X
                        Else
                            ' An object that fits inside the right edge keeps its full stored
                            ' width.
                            sizeDrawSize(intDrawCount).Width = sizePictureSize(pictureActiveCount).Width
                        End If
                        If pointPictureStartPosition(pictureActiveCount).Y + sizePictureSize(pictureActiveCount).Height > bitmapWholeActivePicture.Height Then
                            ' The same clip applies at the bottom edge. Example: Y = 450 and
                            ' Height = 100 on a 500-pixel-high bitmap give 500 − 450 = 50.
                            sizeDrawSize(intDrawCount).Height = bitmapWholeActivePicture.Height - pointPictureStartPosition(pictureActiveCount).Y
                        Else
                            sizeDrawSize(intDrawCount).Height = sizePictureSize(pictureActiveCount).Height
                        End If
                        ' Only the start point moves to 0. The draw width chosen above is kept.
                        ' Example: X = −30 with Width 100 gives start X 0 and draw width 100.
                        If pointPictureStartPosition(pictureActiveCount).X < 0 Then
                            pointDrawStartPoint(intDrawCount).X = 0
                        Else
                            pointDrawStartPoint(intDrawCount).X = pointPictureStartPosition(pictureActiveCount).X
                        End If
                        ' Vertically the rule is the same: a negative Y becomes 0 and the draw
                        ' height is left as chosen above.
                        If pointPictureStartPosition(pictureActiveCount).Y < 0 Then
                            pointDrawStartPoint(intDrawCount).Y = 0
                        Else
                            pointDrawStartPoint(intDrawCount).Y = pointPictureStartPosition(pictureActiveCount).Y
                        End If
                    Next
                    ' tree indexes the object whose row of intFirst is being filled. exm, below,
                    ' runs over the objects with higher indices.
                    Dim tree As Integer
                    ' Row t of intFirst holds one overlap group. Column 0 is the object itself and
                    ' columns 1 to intCount(t) are the members. Members are distinct object
                    ' indices, so a row never needs more than intPictureCount columns, even after
                    ' merging. With intPictureCount 0, every loop below runs zero times and
                    ' intLength ends at 0.
                    ReDim intFirst(intPictureCount - 1, intPictureCount - 1)
                    ReDim intCount(intPictureCount - 1)
                    ' Every object starts its own row here, so before merging there is exactly one
                    ' row per object and intLength can start equal to intPictureCount.
                    For tree = 0 To intPictureCount - 1
                        ' Column 0 always names the row's own object. Even an object that overlaps
                        ' nothing has one member, and it reaches the region loops below as a group
                        ' of one.
                        intFirst(tree, 0) = tree
                        Dim cnt As Integer
                        ' cnt restarts at 0 for every row and ends as the number of higher-indexed
                        ' objects found overlapping this one.
                        cnt = 0
                        Dim exm As Integer
                        ' Each pair is tested once, with exm above tree. An overlap between
                        ' objects 2 and 5 is recorded only in row 2, never in row 5. The merge
                        ' pass below is what brings together rows that share a member, including
                        ' chains such as 0–1 and 1–2.
                        For exm = tree + 1 To intPictureCount - 1
                            ' These locals have no initializer, and Visual Basic keeps a local's
                            ' value across passes of the enclosing loops. An intContainType
                            ' outside 0 to 4 therefore leaves the previous box in place; before
                            ' the first pass it is zero.
                            Dim sigMouseDownPictureDrawStartPositionX1 As Single
                            ' The names ending in 1 hold the box of object tree, and those without
                            ' it hold the box of object exm. Both sets are rebuilt on every pass
                            ' over exm, so the tree box is recomputed once for each partner it is
                            ' compared with.
                            Dim sigMouseDownPictureDrawStartPositionPX1 As Single
                            Dim sigMouseDownPictureDrawStartPositiony1 As Single
                            Dim sigMouseDownPictureDrawStartPositionPY1 As Single
                            Dim sigMouseDownPictureDrawStartPositionX As Single
                            Dim sigMouseDownPictureDrawStartPositionPX As Single
                            Dim sigMouseDownPictureDrawStartPositiony As Single
                            Dim sigMouseDownPictureDrawStartPositionPY As Single
                            ' Each case builds the tree object's box in form units, with X1 and y1
                            ' as the top-left corner and PX1 and PY1 as the bottom-right, clamped
                            ' to intActiveFormW and intActiveFormH. Cases 0 and 1 follow the same
                            ' rules, as do cases 3 and 4, and the exm box below repeats them.
                            Select Case intContainType(tree)
                                ' Example: x = −5, y = 10, width 30 and height 20 give PX1 = 25
                                ' and PY1 = 30. The negative start then becomes X1 = 0, so the
                                ' text box covers 0 to 25 across and 10 to 30 down.
                                Case ContainType.Text
                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree)
                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree)
                                    ' Only the far edge needs an upper bound here, because the
                                    ' near edge is handled by the checks for negative starts.
                                    ' Example: with intActiveFormW 300, x = 290 and width 40 give
                                    ' PX1 = 330, which is cut to 300.
                                    If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                    End If
                                    ' The test reads the raw start rather than X1. Both hold the
                                    ' same value at this point, so the result is unchanged.
                                    If sigPictureDrawStartPositionX(tree) < 0 Then
                                        sigMouseDownPictureDrawStartPositionX1 = 0
                                    End If
                                    If sigPictureDrawStartPositiony(tree) < 0 Then
                                        sigMouseDownPictureDrawStartPositiony1 = 0
                                    End If
                                    ' Sizes may be negative. For a negative axis this block
                                    ' rebuilds that axis as start+size to start, replacing the
                                    ' clamped values just set. A zero size on either axis matches
                                    ' none of the branches, so the clamped values stand.
                                    If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                    Else
                                        ' Example: x = 10, width −20 and height 15. The steps
                                        ' above set X1 = 10 and PX1 = −10. This branch replaces
                                        ' them with X1 = −10 and PX1 = 10, so the negative left
                                        ' edge stays in place.
                                        If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                        Else
                                            ' Example: y = 40 and height −15 with a positive width
                                            ' give y1 = 25 and PY1 = 40. The horizontal values set
                                            ' above stand unchanged.
                                            If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                            Else
                                                ' Example: x = 60, y = 60, width −20 and height −10
                                                ' give X1 = 40 and PX1 = 60 across, and y1 = 50 and
                                                ' PY1 = 60 down.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                ' Example: a picture at y = −8 with height 20 gives PY1 = 12. The
                                ' negative start becomes y1 = 0, so the box covers 0 to 12 down.
                                Case ContainType.Picture
                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree)
                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree)
                                    If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                    End If
                                    ' Example: with intActiveFormH 200, y = 190 and height 25 give
                                    ' PY1 = 215, which is cut to 200.
                                    If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                    End If
                                    If sigPictureDrawStartPositionX(tree) < 0 Then
                                        sigMouseDownPictureDrawStartPositionX1 = 0
                                    End If
                                    If sigPictureDrawStartPositiony(tree) < 0 Then
                                        sigMouseDownPictureDrawStartPositiony1 = 0
                                    End If
                                    ' A picture with width 0 matches none of the branches below,
                                    ' so it keeps the box built above, with X1 and PX1 both at its
                                    ' x.
                                    If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                    Else
                                        ' Example: x = 120, width −50 and a positive height give
                                        ' X1 = 70 and PX1 = 120, replacing the values X1 = 120 and
                                        ' PX1 = 70 set above.
                                        If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                        Else
                                            ' Example: y = 30 and height −30 with a positive width
                                            ' give y1 = 0 and PY1 = 30.
                                            If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                            Else
                                                ' Example: x = 200, y = 100, width −100 and height
                                                ' −50 give 100 to 200 across and 50 to 100 down.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                ' Types 3 and 4 pad the box by sigLineWidth on every side and pick
                                ' the corners by sign. Example: x = 10, width = −20 and line width
                                ' 2 give X1 = −12, clamped to 0, and PX1 = 12. With a positive
                                ' height, the trailing block then rebuilds X as −10 to 10.
                                Case ContainType.Ellipse
                                    ' Non-negative sizes take this first branch, so an ellipse
                                    ' with a zero side still gets one line width of padding on
                                    ' every side. Example: x = 20, y = 30, width 40, height 10 and
                                    ' line width 2 give 18 to 62 across and 28 to 42 down.
                                    If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                    Else
                                        ' Example: x = 20, y = 50, width 40, height −30 and line
                                        ' width 2 give PX1 = 62, X1 = 18, PY1 = 52 and y1 = 18.
                                        ' The trailing block below later rebuilds the vertical
                                        ' span as 20 to 50.
                                        If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree)
                                        Else
                                            ' Example: x = 80, y = 10, width −30, height 20 and
                                            ' line width 2 give X1 = 48 and PX1 = 82 across, and
                                            ' y1 = 8 and PY1 = 32 down.
                                            If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                            Else
                                                ' Example: x = 80, y = 90, width −30, height −40 and
                                                ' line width 2 give X1 = 48, PX1 = 82, y1 = 48 and
                                                ' PY1 = 92.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Clamping runs after the corners are chosen. Padding can
                                    ' therefore push a box to the form edge, but at this point
                                    ' never past it.
                                    If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                    End If
                                    ' Example: x = 1 with line width 3 gives X1 = −2, which is cut
                                    ' to 0 here.
                                    If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                        sigMouseDownPictureDrawStartPositionX1 = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                        sigMouseDownPictureDrawStartPositiony1 = 0
                                    End If
                                    ' This block runs after the padding and clamping. When both
                                    ' sizes are non-zero, each negative axis ends as the plain
                                    ' span from start+size to start, without line width and
                                    ' without clamping.
                                    If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                    Else
                                        ' Example: x = 80, width −30 and a positive height give X1
                                        ' = 50 and PX1 = 80. The padded 48 and 82 chosen above are
                                        ' dropped.
                                        If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                        Else
                                            ' Continuing the ellipse with y = 50 and height −30,
                                            ' the vertical span becomes 20 to 50 while X keeps its
                                            ' padded 18 to 62.
                                            If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                            Else
                                                ' Example: x = 80, y = 90, width −30 and height −40
                                                ' end as 50 to 80 across and 50 to 90 down, with no
                                                ' padding on either axis.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                ' Type 2 has no trailing sign block, so the padded and clamped box
                                ' here is final. With a non-negative width and a negative height,
                                ' the vertical padding is twice sigLineWidth. Example: y = 100,
                                ' height = −40 and line width 3 give y1 = 54 and PY1 = 106.
                                Case ContainType.Line
                                    ' Example: x = 5, y = 5, width 10, height 10 and line width 4
                                    ' give 1 to 19 across and 1 to 19 down.
                                    If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                    Else
                                        ' This is the only branch anywhere in these box rules that
                                        ' pads by twice the line width, and only vertically.
                                        ' Example: x = 0, y = 60, width 50, height −20 and line
                                        ' width 1 give y1 = 38, PY1 = 62, PX1 = 51 and X1 = −1,
                                        ' which is later cut to 0.
                                        If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree) * 2
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree) * 2
                                        Else
                                            ' Example: x = 80, y = 10, width −30, height 20 and
                                            ' line width 2 give 48 to 82 across and 8 to 32 down.
                                            ' No later step changes them, apart from clamping.
                                            If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                            Else
                                                ' With both sides negative, a line is padded by a
                                                ' single line width on each side. Example: x = 80, y
                                                ' = 90, width −30, height −40 and line width 2 give
                                                ' 48 to 82 and 48 to 92.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' These cuts are the final step for a line. Unlike types 3 and
                                    ' 4, no sign block follows to strip the padding.
                                    If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                    End If
                                    If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                        sigMouseDownPictureDrawStartPositionX1 = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                        sigMouseDownPictureDrawStartPositiony1 = 0
                                    End If
                                Case ContainType.Rectangle
                                    ' Example: x = 100, y = 0, width 0, height 50 and line width 2
                                    ' give 98 to 102 across and −2 to 52 down. The clamp below
                                    ' moves y1 to 0, and the trailing block leaves the box alone
                                    ' because the width is zero.
                                    If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                    Else
                                        ' Example: x = 10, y = 30, width 40, height −10 and line
                                        ' width 1 give PX1 = 51, PY1 = 31, X1 = 9 and y1 = 19. The
                                        ' trailing block then replaces the vertical span with 20
                                        ' to 30.
                                        If sigDrawPictureSizeWidth(tree) >= 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) + sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) - sigLineWidth(tree)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree)
                                        Else
                                            ' Example: x = 50, y = 10, width −20, height 20 and
                                            ' line width 1 give X1 = 29, PX1 = 51, y1 = 9 and PY1
                                            ' = 31. The trailing block then sets X to 30 to 50.
                                            If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) + sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) - sigLineWidth(tree)
                                            Else
                                                ' Example: x = 100, y = 100, width −20, height −10
                                                ' and line width 2 give 78 to 102 across and 88 to
                                                ' 102 down. The trailing block then sets 80 to 100
                                                ' and 90 to 100.
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree) + sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree) - sigLineWidth(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree) - sigLineWidth(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Both far edges are cut to the form size before the trailing
                                    ' block. Any edge that block rebuilds is not cut again.
                                    If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                    End If
                                    If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                        sigMouseDownPictureDrawStartPositionX1 = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                        sigMouseDownPictureDrawStartPositiony1 = 0
                                    End If
                                    ' Rectangles with both sides positive keep their padded and
                                    ' clamped box. The branches below change only boxes with a
                                    ' negative side.
                                    If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                    Else
                                        If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                        Else
                                            If sigDrawPictureSizeWidth(tree) > 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                            Else
                                                If sigDrawPictureSizeWidth(tree) < 0 And sigDrawPictureSizeHeight(tree) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(tree) + sigDrawPictureSizeWidth(tree)
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(tree)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(tree) + sigDrawPictureSizeHeight(tree)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(tree)
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select
                            ' The box of object exm is built by the same rules as the box of tree,
                            ' into the variables without the 1 suffix, so the two boxes can be
                            ' compared field by field in the test that follows.
                            Select Case intContainType(exm)
                                Case ContainType.Text
                                    ' Example: a text object at x = 40, y = 0 with width 20 and
                                    ' height 10 gives 40 to 60 across and 0 to 10 down, unchanged
                                    ' by the clamps.
                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm)
                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm)
                                    ' As for tree, the far edges of exm are cut to intActiveFormW
                                    ' and intActiveFormH, so two objects that both run off the
                                    ' form can still meet along its edge.
                                    If sigMouseDownPictureDrawStartPositionPX > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY = intActiveFormH
                                    End If
                                    ' A negative start moves the exm box's near edge to 0. The far
                                    ' edge computed from the raw start is kept.
                                    If sigPictureDrawStartPositionX(exm) < 0 Then
                                        sigMouseDownPictureDrawStartPositionX = 0
                                    End If
                                    If sigPictureDrawStartPositiony(exm) < 0 Then
                                        sigMouseDownPictureDrawStartPositiony = 0
                                    End If
                                    If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                    Else
                                        ' Example: x = 30, width −10 and a positive height give X
                                        ' = 20 and PX = 30 for exm.
                                        If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                        Else
                                            ' Example: y = 50, height −50 and a positive width
                                            ' give y = 0 and PY = 50 for exm.
                                            If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                            Else
                                                ' Example: x = 30, y = 30, width −30 and height −30
                                                ' give 0 to 30 on both axes for exm.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                Case ContainType.Picture
                                    ' Example: a picture at x = 0, y = 0 with width 50 and height
                                    ' 50 gives 0 to 50 both ways. A tree box reaching x = 50
                                    ' touches it and therefore counts as overlapping.
                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm)
                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm)
                                    If sigMouseDownPictureDrawStartPositionPX > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY = intActiveFormH
                                    End If
                                    ' The raw start of exm is tested, which equals X at this
                                    ' point, so a negative start moves X to 0.
                                    If sigPictureDrawStartPositionX(exm) < 0 Then
                                        sigMouseDownPictureDrawStartPositionX = 0
                                    End If
                                    If sigPictureDrawStartPositiony(exm) < 0 Then
                                        sigMouseDownPictureDrawStartPositiony = 0
                                    End If
                                    If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                    Else
                                        ' Example: x = 70, width −20 and a positive height give X
                                        ' = 50 and PX = 70 for exm.
                                        If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                        Else
                                            ' Example: y = 25, height −5 and a positive width give
                                            ' y = 20 and PY = 25 for exm.
                                            If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                            Else
                                                ' Example: x = 10, y = 10, width −5 and height −5
                                                ' give 5 to 10 on both axes for exm.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                Case ContainType.Ellipse
                                    ' Example: x = 0, y = 0, width 10, height 10 and line width 1
                                    ' give −1 to 11 on both axes. The clamp below moves the near
                                    ' edges to 0.
                                    If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                    Else
                                        ' Example: x = 40, y = 40, width 10, height −20 and line
                                        ' width 1 give X = 39, PX = 51, y = 19 and PY = 41, before
                                        ' the trailing block resets the vertical span.
                                        If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm)
                                        Else
                                            ' Example: x = 40, y = 40, width −10, height 20 and
                                            ' line width 1 give X = 29, PX = 41, y = 39 and PY =
                                            ' 61.
                                            If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                            Else
                                                ' Example: x = 40, y = 40, width −10, height −20 and
                                                ' line width 1 give X = 29, PX = 41, y = 19 and PY =
                                                ' 41.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The exm ellipse box is cut to the form size after padding,
                                    ' in the same order as the tree box.
                                    If sigMouseDownPictureDrawStartPositionPX > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY = intActiveFormH
                                    End If
                                    If sigMouseDownPictureDrawStartPositionX < 0 Then
                                        sigMouseDownPictureDrawStartPositionX = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony < 0 Then
                                        sigMouseDownPictureDrawStartPositiony = 0
                                    End If
                                    If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                    Else
                                        ' Example: for the exm ellipse at x = 40 with width −10
                                        ' and a positive height, X becomes 30 and PX 40, without
                                        ' the line width.
                                        If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                        Else
                                            ' Example: for the exm ellipse at y = 40 with height
                                            ' −20 and a positive width, y becomes 20 and PY 40.
                                            If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                            Else
                                                ' Both sides negative: the exm ellipse ends with the
                                                ' unpadded span on both axes, for instance 30 to 40
                                                ' and 20 to 40 in the earlier example.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                Case ContainType.Line
                                    ' Example: an exm line at x = 10, y = 10 with width 20, height
                                    ' 0 and line width 2 gives 8 to 32 across and 8 to 12 down, so
                                    ' a flat line still has a 4-unit-high box.
                                    If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                    Else
                                        ' The doubled vertical padding applies to exm as well.
                                        ' Example: y = 50, height −10 and line width 2 give y = 36
                                        ' and PY = 54.
                                        If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm) * 2
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm) * 2
                                        Else
                                            ' Example: x = 50, y = 0, width −20, height 10 and
                                            ' line width 1 give X = 29, PX = 51, y = −1 and PY =
                                            ' 11. The clamp below moves y to 0.
                                            If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                            Else
                                                ' Example: x = 50, y = 50, width −20, height −20 and
                                                ' line width 1 give 29 to 51 on both axes.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The exm line box is final after these cuts, just like the
                                    ' tree line box.
                                    If sigMouseDownPictureDrawStartPositionPX > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY = intActiveFormH
                                    End If
                                    If sigMouseDownPictureDrawStartPositionX < 0 Then
                                        sigMouseDownPictureDrawStartPositionX = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony < 0 Then
                                        sigMouseDownPictureDrawStartPositiony = 0
                                    End If
                                Case ContainType.Rectangle
                                    ' Example: an exm rectangle at x = 200, y = 200 with width 30,
                                    ' height 30 and line width 3 gives 197 to 233 on both axes.
                                    If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                        sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                        sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                    Else
                                        ' Example: x = 10, y = 60, width 10, height −20 and line
                                        ' width 1 give X = 9, PX = 21, y = 39 and PY = 61, before
                                        ' the trailing block sets 40 to 60.
                                        If sigDrawPictureSizeWidth(exm) >= 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) + sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) - sigLineWidth(exm)
                                            sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm)
                                        Else
                                            ' Example: x = 60, y = 10, width −20, height 10 and
                                            ' line width 1 give X = 39, PX = 61, y = 9 and PY =
                                            ' 21, before the trailing block sets X to 40 to 60.
                                            If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) + sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) - sigLineWidth(exm)
                                            Else
                                                ' Example: x = 60, y = 60, width −20, height −20 and
                                                ' line width 1 give 39 to 61 both ways, later reset
                                                ' to 40 to 60 both ways.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm) + sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm) - sigLineWidth(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm) - sigLineWidth(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The padded exm rectangle is cut to the form size before the
                                    ' trailing block.
                                    If sigMouseDownPictureDrawStartPositionPX > intActiveFormW Then
                                        sigMouseDownPictureDrawStartPositionPX = intActiveFormW
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY > intActiveFormH Then
                                        sigMouseDownPictureDrawStartPositionPY = intActiveFormH
                                    End If
                                    If sigMouseDownPictureDrawStartPositionX < 0 Then
                                        sigMouseDownPictureDrawStartPositionX = 0
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony < 0 Then
                                        sigMouseDownPictureDrawStartPositiony = 0
                                    End If
                                    If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                    Else
                                        ' Example: the exm rectangle at x = 60 with width −20 ends
                                        ' as 40 to 60 across, without padding.
                                        If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) > 0 Then
                                            sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                            sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                        Else
                                            ' Example: the exm rectangle at y = 60 with height −20
                                            ' ends as 40 to 60 down, without padding.
                                            If sigDrawPictureSizeWidth(exm) > 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                            Else
                                                ' Both sides negative: the exm rectangle keeps
                                                ' neither padding nor clamping on either axis.
                                                If sigDrawPictureSizeWidth(exm) < 0 And sigDrawPictureSizeHeight(exm) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionX = sigPictureDrawStartPositionX(exm) + sigDrawPictureSizeWidth(exm)
                                                    sigMouseDownPictureDrawStartPositionPX = sigPictureDrawStartPositionX(exm)
                                                    sigMouseDownPictureDrawStartPositiony = sigPictureDrawStartPositiony(exm) + sigDrawPictureSizeHeight(exm)
                                                    sigMouseDownPictureDrawStartPositionPY = sigPictureDrawStartPositiony(exm)
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select
                            ' Two boxes are apart only if one lies wholly left of, right of, above
                            ' or below the other. The comparisons are strict, so boxes that only
                            ' touch along an edge count as overlapping, and exm joins tree's
                            ' group.
                            If sigMouseDownPictureDrawStartPositionX1 > sigMouseDownPictureDrawStartPositionPX Or sigMouseDownPictureDrawStartPositionX > sigMouseDownPictureDrawStartPositionPX1 Or sigMouseDownPictureDrawStartPositiony1 > sigMouseDownPictureDrawStartPositionPY Or sigMouseDownPictureDrawStartPositiony > sigMouseDownPictureDrawStartPositionPY1 Then
                            Else
                                ' cnt moves to the next free column of row tree. It never exceeds
                                ' intPictureCount − 1 − tree, because exm takes only that many
                                ' values, so the column always exists in intFirst.
                                cnt = cnt + 1
                                ' Only the object index is stored. Each member's box is recomputed
                                ' from the object arrays wherever it is needed later.
                                intFirst(tree, cnt) = exm
                            End If
                        Next
                        ' intCount(t) counts the members after column 0, so every reader of a row
                        ' loops from 0 to intCount(t) inclusive.
                        intCount(tree) = cnt
                    Next
                    ' change says whether rows i and j share a member. falseGO says whether the
                    ' member of row j being checked is absent from row i. again says whether the
                    ' current pass has merged anything.
                    Dim change As Boolean
                    Dim falseGO As Boolean
                    Dim again As Boolean
                    change = False
                    ' intLength starts at one row per object and drops by one for each merge, so
                    ' it can only shrink and ends as the number of groups.
                    intLength = intPictureCount
                    ' again starts True so the While body runs at least once, even when no object
                    ' overlaps another.
                    again = True
                    ' change marks a shared member and is cleared after every merge; again repeats
                    ' the While until a pass makes no merge. Groups merge as row i is compared
                    ' with each later row in turn, and intLength ends as the number of groups.
                    While again = True
                        ' again is cleared at the start of every pass. Only a match sets it again,
                        ' so the loop ends after the first pass that merges nothing.
                        again = False
                        ' Example: rows {0, 1}, {1, 2} and {2} merge in one pass. Row 1 joins row
                        ' 0 through member 1, adding 2. The old row 2, moved up to position 1,
                        ' then joins through member 2. The next pass finds nothing, and intLength
                        ' ends at 1.
                        For i As Integer = 0 To intLength - 1
                            ' A row with no extra members is not compared with later rows in this
                            ' pass. It can still be absorbed when an earlier row is compared with
                            ' it.
                            If intCount(i) = 0 Then
                                change = False
                            Else
                                ' Only rows after i are compared with it, so each pair of rows is
                                ' tested at most once per pass.
                                For j As Integer = i + 1 To intLength - 1
                                    ' k walks row i and l walks row j, both starting at column 0,
                                    ' so the rows' own objects take part in the match like any
                                    ' other member.
                                    For k As Integer = 0 To intCount(i)
                                        For l As Integer = 0 To intCount(j)
                                            ' A single shared member is enough to merge rows i and
                                            ' j. The GoTo leaves both scans at the first match.
                                            If intFirst(i, k) = intFirst(j, l) Then
                                                change = True
                                                again = True
                                                GoTo a
                                            End If
                                        Next
                                    Next
' Label a is reached either by the GoTo after a match or when both scans run out. change is what
' tells the two cases apart.
a:
                                    If change = True Then
                                        ' falseGO starts True before the first member of row j is
                                        ' looked up in row i.
                                        falseGO = True
                                        ' Members of row j that row i lacks are appended to row i.
                                        ' The inner bound is read again for each o, so members
                                        ' appended earlier in this loop are checked too, and row i
                                        ' never holds an index twice.
                                        For o As Integer = 0 To intCount(j)
                                            ' p runs at least once because intCount(i) is never
                                            ' negative, so falseGO is always set by the loop
                                            ' before the test at label c.
                                            For p As Integer = 0 To intCount(i)
                                                ' A member already present in row i ends the search
                                                ' for it. Its copy in row j disappears when row j is
                                                ' overwritten below.
                                                If intFirst(i, p) = intFirst(j, o) Then
                                                    falseGO = False
                                                    GoTo c
                                                End If
                                                ' falseGO is set back to True after each
                                                ' non-matching p, so it stays True only when the
                                                ' whole of row i was searched without a match.
                                                falseGO = True
                                            Next
' Label c marks the end of the search for one member of row j, whether it was found or not.
c:
                                            If falseGO = True Then
                                                falseGO = False
                                                ' Row i grows by one column for each new member.
                                                ' Example: merging {1, 2} into {0, 1} adds only 2,
                                                ' giving {0, 1, 2} with intCount 2.
                                                intCount(i) = intCount(i) + 1
                                                intFirst(i, intCount(i)) = intFirst(j, o)
                                            End If
                                        Next
                                        ' Rows after j move up one place and overwrite row j. Each
                                        ' row is copied only up to its own count, so cells beyond
                                        ' that keep old values. No reader ever reaches them,
                                        ' because every loop stops at intCount.
                                        For m As Integer = j To intLength - 2
                                            ' Each row is copied only up to its own member count.
                                            ' Columns beyond that count are not written.
                                            For n As Integer = 0 To intCount(m + 1)
                                                intFirst(m, n) = intFirst(m + 1, n)
                                            Next
                                            ' The member count moves with its row, so the row
                                            ' keeps its length at its new position.
                                            intCount(m) = intCount(m + 1)
                                        Next
                                        ' One row fewer remains after each merge, and the loops
                                        ' below read this new length.
                                        intLength = intLength - 1
                                        ' Clearing change here lets the next row j start unmarked.
                                        ' A comparison that then finds no match leaves it False,
                                        ' and nothing is merged.
                                        change = False
                                        ' After the shift, the row that followed j now sits at j.
                                        ' Stepping j back by one lets the For's own increment
                                        ' compare that row next. If row j was the last one, j now
                                        ' lies past the shorter length and the scan for this i
                                        ' ends.
                                        If j < intLength Then
                                            ' After the decrement, the For's own step brings j
                                            ' back to the same position, which now holds the row
                                            ' that followed the merged one.
                                            j = j - 1
                                        End If
                                        ' This is true only when the merged row was the last one.
                                        ' The GoTo leaves the scan of later rows for this i.
                                        If j > intLength - 1 Then
                                            GoTo ok
                                        End If
                                    End If
                                Next
                            End If
' Label ok is where the scan of later rows for the current i ends, whether the j loop ran out or
' the last row was merged.
ok:
                            ' The For bounds on i and j were fixed when each loop started, and
                            ' every merge shrinks intLength under them. This check ends the scan
                            ' once i reaches the last remaining row.
                            If i >= intLength - 1 Then
                                ' change is cleared before leaving the For, so the next pass
                                ' starts without a stale match.
                                change = False
                                ' a1 ends the For over i. The While then repeats only if a merge
                                ' during this pass set again.
                                GoTo a1
                            End If
                        Next
a1:
                    End While
                    ' Only modes 0 and 1 turn the groups into regions and process the working
                    ' bitmap. Mode 2 reaches an empty case, so its groups are computed but left
                    ' unused in the stream.
                    Select Case intDrawMode
                        Case enumDrawMode.Black
                            ' This assignment shares the bitmap object rather than copying it.
                            ' Black is then applied object by object over each box.
                            bitmapWholeBlackActivePicture = bitmapWholeDrawPicture
                            ' Every object is processed on its own here, whatever its group. The
                            ' groups only matter for the region bounds computed after this loop.
                            For pictureActiveCount = 0 To intPictureCount - 1
                                ' These four locals have no initializer, as in the overlap loop.
                                ' An object whose intContainType matches no case reuses the box
                                ' left by the previous object.
                                Dim sigMouseDownPictureDrawStartPositionX1 As Single
                                Dim sigMouseDownPictureDrawStartPositionPX1 As Single
                                Dim sigMouseDownPictureDrawStartPositiony1 As Single
                                Dim sigMouseDownPictureDrawStartPositionPY1 As Single
                                ' The box rules here repeat those of the overlap loop, so Black is
                                ' applied over the same area each object was grouped by.
                                Select Case intContainType(pictureActiveCount)
                                    Case ContainType.Text
                                        ' Example: x = 50, y = 20, width 100 and height 40 with
                                        ' intActiveFormW 120 give PX1 = 150, cut to 120. Black
                                        ' then covers 50 to 120 across, 500 to 1200 pixels at
                                        ' intAccurance 10.
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        ' A text box that starts left of the form has its left
                                        ' edge moved to 0, so the call to Black below never starts
                                        ' at a negative pixel for positive sizes.
                                        If sigPictureDrawStartPositionX(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigPictureDrawStartPositiony(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: x = 40, width −40 and a positive height
                                            ' give X1 = 0 and PX1 = 40, a 40-unit-wide area for
                                            ' Black.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                ' Example: y = 30, height −10 and a positive width
                                                ' give y1 = 20 and PY1 = 30, a 10-unit-high area.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    ' Example: x = 20, y = 20, width −10 and height −10
                                                    ' give 10 to 20 on both axes, a 100 × 100 pixel area
                                                    ' at intAccurance 10.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Picture
                                        ' Example: x = −10, y = −10, width 30 and height 30 give
                                        ' PX1 = PY1 = 20 and X1 = y1 = 0. Black then gets a 20 ×
                                        ' 20 unit area, 200 × 200 pixels at intAccurance 10.
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        ' As for text, a picture starting left of the form is
                                        ' processed from 0 across, up to its far edge.
                                        If sigPictureDrawStartPositionX(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigPictureDrawStartPositiony(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: x = 90, width −30 and a positive height
                                            ' give X1 = 60 and PX1 = 90 for Black.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                ' Example: y = 90, height −30 and a positive width
                                                ' give y1 = 60 and PY1 = 90 for Black.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    ' Example: x = 90, y = 90, width −30 and height −30
                                                    ' give 60 to 90 on both axes.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Ellipse
                                        ' Example: x = 10, y = 10, width 20, height 20 and line
                                        ' width 1 give 9 to 31 on both axes. At intAccurance 16,
                                        ' Black starts at pixel 144 with a span of 22 × 16 = 352
                                        ' pixels.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: x = 10, y = 40, width 20, height −20 and
                                            ' line width 1 give X1 = 9, PX1 = 31, y1 = 19 and PY1
                                            ' = 41, before the trailing block sets 20 to 40 down.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            Else
                                                ' Example: x = 40, y = 10, width −20, height 20 and
                                                ' line width 1 give X1 = 19, PX1 = 41, y1 = 9 and
                                                ' PY1 = 31.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: x = 40, y = 40, width −20, height −20 and
                                                    ' line width 1 give 19 to 41 on both axes, later
                                                    ' reset to 20 to 40.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' The padded ellipse box is cut to the form before Black
                                        ' is called, unless the trailing block rebuilds that edge.
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: the ellipse at x = 40 with width −20 ends
                                            ' as 20 to 40 across when Black is called, without its
                                            ' line width.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                ' Example: the ellipse at y = 40 with height −20
                                                ' ends as 20 to 40 down, without its line width.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    ' Both sides negative: Black receives the unpadded
                                                    ' span on both axes.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Line
                                        ' Example: x = 30, y = 40, width 0, height 0 and line
                                        ' width 2 give 28 to 32 across and 38 to 42 down. A
                                        ' zero-length line still reaches Black with a 4 × 4 unit
                                        ' area.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: x = 30, y = 40, width 10, height −10 and
                                            ' line width 2 give y1 = 26 and PY1 = 44, so Black
                                            ' covers 18 units down for a 10-unit drop.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount) * 2
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount) * 2
                                            Else
                                                ' Example: x = 30, y = 40, width −10, height 10 and
                                                ' line width 2 give 18 to 32 across and 38 to 52
                                                ' down.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: x = 30, y = 40, width −10, height −10 and
                                                    ' line width 2 give 18 to 32 across and 28 to 42
                                                    ' down.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' These cuts leave the final line box that Black receives,
                                        ' since lines have no trailing sign block.
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                    Case ContainType.Rectangle
                                        ' Example: x = 0, y = 0, width 100, height 50 and line
                                        ' width 2 give −2 to 102 across and −2 to 52 down. The
                                        ' clamps below move both near edges to 0.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: x = 10, y = 50, width 20, height −30 and
                                            ' line width 2 give y1 = 18 and PY1 = 52, before the
                                            ' trailing block sets 20 to 50 down.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            Else
                                                ' Example: x = 50, y = 10, width −20, height 20 and
                                                ' line width 1 give X1 = 29, PX1 = 51, y1 = 9 and
                                                ' PY1 = 31. The trailing block then sets X to 30 to
                                                ' 50.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: x = 50, y = 50, width −20, height −20 and
                                                    ' line width 1 give 29 to 51 both ways, later reset
                                                    ' to 30 to 50.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' The padded rectangle is cut to the form before the
                                        ' trailing block, and any edge that block rebuilds is
                                        ' passed on uncut.
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: the rectangle at x = 50 with width −20
                                            ' reaches Black as 30 to 50 across.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                ' Example: the rectangle at y = 50 with height −30
                                                ' reaches Black as 20 to 50 down.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    ' Both sides negative: the rectangle reaches Black
                                                    ' with the plain span on both axes, neither padded
                                                    ' nor clamped.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                End Select
                                ' A box with a negative extent on either axis is skipped. A zero
                                ' extent still reaches Black.
                                If sigMouseDownPictureDrawStartPositionPY1 - sigMouseDownPictureDrawStartPositiony1 < 0 Or sigMouseDownPictureDrawStartPositionPX1 - sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                Else
                                    ' Boxes are in form units, and intAccurance turns them into
                                    ' pixels of the whole bitmap. Example: X1 = 10, PX1 = 30 and
                                    ' intAccurance 10 give x = 100 and width = 200. Height is
                                    ' passed before width.
                                    bitmapWholeBlackActivePicture = Black(bitmapWholeBlackActivePicture, sigMouseDownPictureDrawStartPositionX1 * intAccurance, sigMouseDownPictureDrawStartPositiony1 * intAccurance, (sigMouseDownPictureDrawStartPositionPY1 - sigMouseDownPictureDrawStartPositiony1) * intAccurance, (sigMouseDownPictureDrawStartPositionPX1 - sigMouseDownPictureDrawStartPositionX1) * intAccurance)
                                End If
                            Next
                            ' Each array gets intLength + 1 slots, and only 0 to intLength − 1 are
                            ' filled.
                            ReDim intStartPointX(intLength)
                            ReDim intStartPointY(intLength)
                            ReDim intEndPointX(intLength)
                            ReDim intEndPointY(intLength)
                            ' Each remaining group gets one region. Entries from intLength onward
                            ' stay at their ReDim value of 0.
                            For i As Integer = 0 To intLength - 1
                                ' Starting each group at the far corner and at 0 lets the min and
                                ' max steps below build the union of the member boxes.
                                intStartPointX(i) = intActiveFormW
                                intStartPointY(i) = intActiveFormH
                                intEndPointX(i) = 0
                                intEndPointY(i) = 0
                                ' Members run from column 0 to intCount(i) inclusive, so every
                                ' group has at least one member and every region gets a real box.
                                For j As Integer = 0 To intCount(i)
                                    Dim sigMouseDownPictureDrawStartPositionX1 As Single
                                    Dim sigMouseDownPictureDrawStartPositionPX1 As Single
                                    Dim sigMouseDownPictureDrawStartPositiony1 As Single
                                    Dim sigMouseDownPictureDrawStartPositionPY1 As Single
                                    ' intFirst(i, j) is an object index, so each member's own
                                    ' type, position, size and line width select its box rules.
                                    Select Case intContainType(intFirst(i, j))
                                        Case ContainType.Text
                                            ' Example: a text member at x = 0, y = 10 with width
                                            ' 25 and height 20 gives 0 to 25 across and 10 to 30
                                            ' down.
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            ' A negative start moves the member's near edge to 0,
                                            ' so the region never starts left of or above the form
                                            ' because of a text member with positive sizes.
                                            If sigPictureDrawStartPositionX(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigPictureDrawStartPositiony(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                ' Example: a text member at x = 25, width −25 and a
                                                ' positive height gives 0 to 25 across.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    ' Example: a text member at y = 30, height −20 and a
                                                    ' positive width gives 10 to 30 down.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        ' Example: a text member at x = 25, y = 30, width
                                                        ' −25 and height −20 gives 0 to 25 across and 10 to
                                                        ' 30 down, the same box as the positive example
                                                        ' above.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Picture
                                            ' Example: a picture member at x = 20, y = 5 with
                                            ' width 40 and height 7 gives 20 to 60 across and 5 to
                                            ' 12 down.
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            ' As for text, a picture member starting left of the
                                            ' form contributes from 0 across.
                                            If sigPictureDrawStartPositionX(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigPictureDrawStartPositiony(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                ' Example: a picture member at x = 60, width −40 and
                                                ' a positive height gives 20 to 60 across.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    ' Example: a picture member at y = 12, height −7 and
                                                    ' a positive width gives 5 to 12 down.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        ' Example: a picture member at x = 60, y = 12, width
                                                        ' −40 and height −7 gives 20 to 60 across and 5 to
                                                        ' 12 down.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Ellipse
                                            ' Example: an ellipse member at x = 100, y = 100 with
                                            ' width 50, height 50 and line width 5 gives 95 to 155
                                            ' on both axes.
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                ' Example: an ellipse member at x = 100, y = 150,
                                                ' width 50, height −50 and line width 5 gives y1 =
                                                ' 95 and PY1 = 155, before the trailing block sets
                                                ' 100 to 150.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                Else
                                                    ' Example: an ellipse member at x = 150, y = 100,
                                                    ' width −50, height 50 and line width 5 gives X1 =
                                                    ' 95 and PX1 = 155.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        ' Example: an ellipse member at x = 150, y = 150,
                                                        ' width −50, height −50 and line width 5 gives 95 to
                                                        ' 155 both ways, later reset to 100 to 150.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' The padded ellipse member is cut to the form, so the
                                            ' region's far edge never passes intActiveFormW or
                                            ' intActiveFormH because of padding.
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                ' Example: the ellipse member at x = 150 with width
                                                ' −50 contributes 100 to 150 across, without its
                                                ' line width.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    ' Example: the ellipse member at y = 150 with height
                                                    ' −50 contributes 100 to 150 down.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        ' Both sides negative: the ellipse member
                                                        ' contributes its plain span on both axes.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Line
                                            ' Example: a line member at x = 0, y = 0 with width
                                            ' 100, height 0 and line width 1 gives −1 to 101
                                            ' across and −1 to 1 down, later cut to start at 0.
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                ' Example: a line member at x = 0, y = 100, width
                                                ' 100, height −100 and line width 1 gives y1 = −2,
                                                ' cut to 0 below, and PY1 = 102.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j)) * 2
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j)) * 2
                                                Else
                                                    ' Example: a line member at x = 100, y = 0, width
                                                    ' −100, height 100 and line width 1 gives −1 to 101
                                                    ' across and −1 to 101 down before clamping.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        ' Example: a line member at x = 100, y = 100, width
                                                        ' −100, height −100 and line width 1 gives −1 to 101
                                                        ' on both axes before clamping.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' These cuts leave the line member's final box, which
                                            ' goes straight into the region bounds below.
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                        Case ContainType.Rectangle
                                            ' Example: a rectangle member at x = 30, y = 30 with
                                            ' width 10, height 10 and line width 1 gives 29 to 41
                                            ' on both axes.
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                ' Example: a rectangle member at x = 30, y = 40,
                                                ' width 10, height −10 and line width 1 gives y1 =
                                                ' 29 and PY1 = 41, later reset to 30 to 40.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                Else
                                                    ' Example: a rectangle member at x = 40, y = 30,
                                                    ' width −10, height 10 and line width 1 gives X1 =
                                                    ' 29 and PX1 = 41, later reset to 30 to 40.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        ' Example: a rectangle member at x = 40, y = 40,
                                                        ' width −10, height −10 and line width 1 gives 29 to
                                                        ' 41 both ways, later reset to 30 to 40.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' The padded rectangle member is cut to the form
                                            ' before the trailing block runs.
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                ' Example: the rectangle member at x = 40 with width
                                                ' −10 contributes 30 to 40 across, without padding.
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    ' Example: the rectangle member at y = 40 with
                                                    ' height −10 contributes 30 to 40 down, without
                                                    ' padding.
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        ' Both sides negative: the rectangle member
                                                        ' contributes its plain span on both axes.
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                    End Select
                                    ' A group's region is the smallest box that holds every member
                                    ' box, still in form units.
                                    If sigMouseDownPictureDrawStartPositionX1 < intStartPointX(i) Then
                                        ' Example: members with boxes 0 to 25 × 10 to 30 and 20 to
                                        ' 60 × 5 to 12 give a region from (0, 5) to (60, 30). The
                                        ' left edge comes from the first member, the top from the
                                        ' second.
                                        intStartPointX(i) = sigMouseDownPictureDrawStartPositionX1
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony1 < intStartPointY(i) Then
                                        ' The top edge takes the smallest y1 among the members, so
                                        ' a member reaching higher widens the region upward.
                                        intStartPointY(i) = sigMouseDownPictureDrawStartPositiony1
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPX1 > intEndPointX(i) Then
                                        ' The right edge takes the largest PX1 among the members.
                                        ' Since it started at 0, the first member always sets it.
                                        intEndPointX(i) = sigMouseDownPictureDrawStartPositionPX1
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intEndPointY(i) Then
                                        ' The bottom edge takes the largest PY1. These four values
                                        ' later become the E20 header and the pixel bounds of the
                                        ' region's scan.
                                        intEndPointY(i) = sigMouseDownPictureDrawStartPositionPY1
                                    End If
                                Next
                            Next
                        ' These are the same steps as mode 0, with Gray applied to
                        ' bitmapWholeGrayActivePicture instead of Black.
                        Case enumDrawMode.Gray
                            ' Gray is applied object by object to this shared bitmap, and each
                            ' call's result replaces bitmapWholeGrayActivePicture before the next
                            ' object.
                            bitmapWholeGrayActivePicture = bitmapWholeDrawPicture
                            ' As in mode 0, each object is processed on its own, and group
                            ' membership plays no part in this loop.
                            For pictureActiveCount = 0 To intPictureCount - 1
                                Dim sigMouseDownPictureDrawStartPositionX1 As Single
                                Dim sigMouseDownPictureDrawStartPositionPX1 As Single
                                Dim sigMouseDownPictureDrawStartPositiony1 As Single
                                Dim sigMouseDownPictureDrawStartPositionPY1 As Single
                                ' These box rules are the same as in mode 0, so Gray covers each
                                ' object over exactly the area Black would.
                                Select Case intContainType(pictureActiveCount)
                                    Case ContainType.Text
                                        ' Example: a text object at x = 10, y = 10 with width 50
                                        ' and height 15 gives 10 to 60 across and 10 to 25 down.
                                        ' At intAccurance 20 that is 1000 × 300 pixels from (200,
                                        ' 200).
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigPictureDrawStartPositionX(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigPictureDrawStartPositiony(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: a text object at x = 60, width −50 and a
                                            ' positive height gives 10 to 60 across.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Picture
                                        ' Example: a picture object at x = 5, y = 5 with width 5
                                        ' and height 5 gives a 5 × 5 unit area, 50 × 50 pixels at
                                        ' intAccurance 10.
                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigPictureDrawStartPositionX(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigPictureDrawStartPositiony(pictureActiveCount) < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            ' Example: a picture object at x = 10, width −5 and a
                                            ' positive height gives 5 to 10 across.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Ellipse
                                        ' Example: an ellipse at x = 50, y = 50 with width 20,
                                        ' height 10 and line width 3 gives 47 to 73 across and 47
                                        ' to 63 down.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: an ellipse at x = 50, y = 60, width 20,
                                            ' height −10 and line width 3 gives y1 = 47 and PY1 =
                                            ' 63, later reset to 50 to 60.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            Else
                                                ' Example: an ellipse at x = 70, y = 50, width −20,
                                                ' height 10 and line width 3 gives X1 = 47 and PX1 =
                                                ' 73, later reset to 50 to 70.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: an ellipse at x = 70, y = 60, width −20,
                                                    ' height −10 and line width 3 gives 47 to 73 across
                                                    ' and 47 to 63 down before the trailing block.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Case ContainType.Line
                                        ' Example: a line at x = 0, y = 0 with width 10, height 10
                                        ' and line width 1 gives −1 to 11 on both axes, cut to 0
                                        ' to 11 below.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: a line at x = 0, y = 20, width 10, height
                                            ' −10 and line width 1 gives y1 = 8 and PY1 = 22.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount) * 2
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount) * 2
                                            Else
                                                ' Example: a line at x = 10, y = 0, width −10,
                                                ' height 10 and line width 1 gives −1 to 11 across
                                                ' and −1 to 11 down before clamping.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: a line at x = 10, y = 10, width −10,
                                                    ' height −10 and line width 1 gives −1 to 11 on both
                                                    ' axes before clamping.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                    Case ContainType.Rectangle
                                        ' Example: a rectangle at x = 20, y = 20 with width 20,
                                        ' height 20 and line width 2 gives 18 to 42 on both axes.
                                        If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                        Else
                                            ' Example: a rectangle at x = 20, y = 40, width 20,
                                            ' height −20 and line width 2 gives y1 = 18 and PY1 =
                                            ' 42, later reset to 20 to 40.
                                            If sigDrawPictureSizeWidth(pictureActiveCount) >= 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                            Else
                                                ' Example: a rectangle at x = 40, y = 20, width −20,
                                                ' height 20 and line width 2 gives X1 = 18 and PX1 =
                                                ' 42, later reset to 20 to 40.
                                                If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) >= 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                Else
                                                    ' Example: a rectangle at x = 40, y = 40, width −20,
                                                    ' height −20 and line width 2 gives 18 to 42 both
                                                    ' ways, later reset to 20 to 40.
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount) - sigLineWidth(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                            sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                        End If
                                        If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                            sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                        End If
                                        If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                            sigMouseDownPictureDrawStartPositionX1 = 0
                                        End If
                                        If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                            sigMouseDownPictureDrawStartPositiony1 = 0
                                        End If
                                        If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                        Else
                                            If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) > 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                            Else
                                                If sigDrawPictureSizeWidth(pictureActiveCount) > 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                Else
                                                    If sigDrawPictureSizeWidth(pictureActiveCount) < 0 And sigDrawPictureSizeHeight(pictureActiveCount) < 0 Then
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(pictureActiveCount) + sigDrawPictureSizeWidth(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(pictureActiveCount) + sigDrawPictureSizeHeight(pictureActiveCount)
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(pictureActiveCount)
                                                    End If
                                                End If
                                            End If
                                        End If
                                End Select
                                ' As in mode 0, a box with a negative extent on either axis is
                                ' skipped, and a zero extent still reaches Gray.
                                If sigMouseDownPictureDrawStartPositionPY1 - sigMouseDownPictureDrawStartPositiony1 < 0 Or sigMouseDownPictureDrawStartPositionPX1 - sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                Else
                                    ' Gray receives the same arguments as Black: the pixel start,
                                    ' then the height, then the width, each scaled by
                                    ' intAccurance. Example: X1 = 10, y1 = 10, PX1 = 60 and PY1 =
                                    ' 25 at intAccurance 20 pass 200, 200, 300 and 1000.
                                    bitmapWholeGrayActivePicture = Gray(bitmapWholeGrayActivePicture, sigMouseDownPictureDrawStartPositionX1 * intAccurance, sigMouseDownPictureDrawStartPositiony1 * intAccurance, (sigMouseDownPictureDrawStartPositionPY1 - sigMouseDownPictureDrawStartPositiony1) * intAccurance, (sigMouseDownPictureDrawStartPositionPX1 - sigMouseDownPictureDrawStartPositionX1) * intAccurance)
                                End If
                            Next
                            ' The region arrays are rebuilt for mode 1 with intLength + 1 slots,
                            ' and only the first intLength are filled below.
                            ReDim intStartPointX(intLength)
                            ReDim intStartPointY(intLength)
                            ReDim intEndPointX(intLength)
                            ReDim intEndPointY(intLength)
                            ' Each group again starts at the far corner and at 0, so the min and
                            ' max steps below build the union of its member boxes.
                            For i As Integer = 0 To intLength - 1
                                intStartPointX(i) = intActiveFormW
                                intStartPointY(i) = intActiveFormH
                                intEndPointX(i) = 0
                                intEndPointY(i) = 0
                                ' Members include column 0, so every group contributes at least
                                ' its own object to the region.
                                For j As Integer = 0 To intCount(i)
                                    Dim sigMouseDownPictureDrawStartPositionX1 As Single
                                    Dim sigMouseDownPictureDrawStartPositionPX1 As Single
                                    Dim sigMouseDownPictureDrawStartPositiony1 As Single
                                    Dim sigMouseDownPictureDrawStartPositionPY1 As Single
                                    ' Each member's own type selects its box rules, exactly as in
                                    ' mode 0.
                                    Select Case intContainType(intFirst(i, j))
                                        Case ContainType.Text
                                            ' Example: a text member at x = 0, y = 0 with width 10
                                            ' and height 10 gives 0 to 10 on both axes.
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigPictureDrawStartPositionX(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigPictureDrawStartPositiony(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Picture
                                            ' Example: a picture member at x = 5, y = 5 with width
                                            ' 20 and height 20 gives 5 to 25 on both axes.
                                            ' Combined with the text member above, the region
                                            ' spans 0 to 25 both ways.
                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigPictureDrawStartPositionX(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigPictureDrawStartPositiony(intFirst(i, j)) < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Ellipse
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                ' Example: an ellipse member at x = 30, y = 30 with
                                                ' width 10, height 10 and line width 1 gives 29 to
                                                ' 41 on both axes.
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Case ContainType.Line
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                ' Example: a line member at x = 0, y = 50 with width
                                                ' 50, height 0 and line width 2 gives −2 to 52
                                                ' across and 48 to 52 down, cut to start at 0
                                                ' across.
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j)) * 2
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j)) * 2
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                        Case ContainType.Rectangle
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                ' Example: a rectangle member at x = 60, y = 60 with
                                                ' width 10, height 10 and line width 2 gives 58 to
                                                ' 72 on both axes.
                                                sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) >= 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) >= 0 Then
                                                        sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j)) - sigLineWidth(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPX1 > intActiveFormW Then
                                                sigMouseDownPictureDrawStartPositionPX1 = intActiveFormW
                                            End If
                                            If sigMouseDownPictureDrawStartPositionPY1 > intActiveFormH Then
                                                sigMouseDownPictureDrawStartPositionPY1 = intActiveFormH
                                            End If
                                            If sigMouseDownPictureDrawStartPositionX1 < 0 Then
                                                sigMouseDownPictureDrawStartPositionX1 = 0
                                            End If
                                            If sigMouseDownPictureDrawStartPositiony1 < 0 Then
                                                sigMouseDownPictureDrawStartPositiony1 = 0
                                            End If
                                            If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                            Else
                                                If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) > 0 Then
                                                    sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                    sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                Else
                                                    If sigDrawPictureSizeWidth(intFirst(i, j)) > 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                        sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                        sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                    Else
                                                        If sigDrawPictureSizeWidth(intFirst(i, j)) < 0 And sigDrawPictureSizeHeight(intFirst(i, j)) < 0 Then
                                                            sigMouseDownPictureDrawStartPositionX1 = sigPictureDrawStartPositionX(intFirst(i, j)) + sigDrawPictureSizeWidth(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPX1 = sigPictureDrawStartPositionX(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositiony1 = sigPictureDrawStartPositiony(intFirst(i, j)) + sigDrawPictureSizeHeight(intFirst(i, j))
                                                            sigMouseDownPictureDrawStartPositionPY1 = sigPictureDrawStartPositiony(intFirst(i, j))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                    End Select
                                    ' Example: members 0 to 10 × 0 to 10 and 58 to 72 × 58 to 72
                                    ' give a region from (0, 0) to (72, 72). The empty area
                                    ' between them is scanned too.
                                    If sigMouseDownPictureDrawStartPositionX1 < intStartPointX(i) Then
                                        intStartPointX(i) = sigMouseDownPictureDrawStartPositionX1
                                    End If
                                    If sigMouseDownPictureDrawStartPositiony1 < intStartPointY(i) Then
                                        intStartPointY(i) = sigMouseDownPictureDrawStartPositiony1
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPX1 > intEndPointX(i) Then
                                        intEndPointX(i) = sigMouseDownPictureDrawStartPositionPX1
                                    End If
                                    If sigMouseDownPictureDrawStartPositionPY1 > intEndPointY(i) Then
                                        intEndPointY(i) = sigMouseDownPictureDrawStartPositionPY1
                                    End If
                                Next
                            Next
                        ' Mode 2 builds no regions. Its command stream comes from strGRBL further
                        ' down.
                        Case enumDrawMode.Grbl
                    End Select
                    ' The start button on BeginDrawForm is enabled only after a rebuild. When
                    ' BeginDrawForm was already visible, the rebuild is skipped and this line is
                    ' not reached.
                    BeginDrawForm.tsbStartDraw.Enabled = True
                End If
                ' strFileNCOrder holds one package of packed pixel bits. The same array is reused
                ' for every package and cleared after each send.
                Dim strFileNCOrder() As Byte
                ' New Byte(n) {} has n + 1 elements, so one data package holds intPicPackageCount
                ' + 1 bytes. A package is sent when lngX_20StartPosition reaches that count.
                strFileNCOrder = New Byte(intPicPackageCount) {}
                ' lngX_20StartPosition is the index of the byte being filled. It returns to 0
                ' after each package is sent.
                Dim lngX_20StartPosition As System.Int64
                lngX_20StartPosition = 0
                ' bytTemp counts the bits already shifted into the current byte, from 0 to 8.
                Dim bytTemp As Byte
                bytTemp = 0
                ' bytLine numbers packages within a region. Its starting value here is replaced at
                ' the top of each region anyway.
                Dim bytLine As Long
                bytLine = 1
                ' The command stream follows the preview immediately, and its content depends only
                ' on intDrawMode.
                Select Case intDrawMode
                    Case enumDrawMode.Black
                        ' S100 and then F7000 open the stream in every mode, in that order. Each
                        ' command passes through SendSeriesData, and what it returns is what bw
                        ' writes at the current position.
                        bw.Write(SendSeriesData("S100"))
                        bw.Write(SendSeriesData("F7000"))
                        ' E06,1 is written for every firmware string except the one named here.
                        ' The string is read from ReadData at save time.
                        If Not ReadData.strFirmwareVision = "V1.1.1.20180822_release" Then
                            bw.Write(SendSeriesData("E06,1"))
                        End If
                        ' Only intAccurance values 20, 10 and 16 write an E04 command. Any other
                        ' value writes none.
                        Select Case intAccurance
                            Case Is = 20
                                bw.Write(SendSeriesData("E04,1"))
                            Case Is = 10
                                bw.Write(SendSeriesData("E04,2"))
                            Case Is = 16
                                bw.Write(SendSeriesData("E04,0"))
                        End Select
                        ' Regions are emitted in the order the groups were left after merging,
                        ' each as an E20 header followed by its data packages.
                        For counts = 0 To intLength - 1
                            ' bytLine numbers the packages passed to SendDrawData and restarts at
                            ' 1 for every region.
                            bytLine = 1
                            ' GetPixel needs y below Height, so an end point that scales exactly
                            ' to the bitmap height is pulled back by one pixel. Example: Height
                            ' 5000 with intAccurance 10 gives (5000 − 1) / 10 = 499.9.
                            If CInt(intEndPointY(counts) * intAccurance) = bitmapWholeBlackActivePicture.Height Then
                                intEndPointY(counts) = (bitmapWholeBlackActivePicture.Height - 1) / intAccurance
                            End If
                            ' The same pull-back applies across. Example: Width 5000 at
                            ' intAccurance 20 gives (5000 − 1) / 20 = 249.95.
                            If CInt(intEndPointX(counts) * intAccurance) = bitmapWholeBlackActivePicture.Width Then
                                intEndPointX(counts) = (bitmapWholeBlackActivePicture.Width - 1) / intAccurance
                            End If
                            ' E20 carries the region's left, top, width and height in pixels. The
                            ' end points are inclusive, hence the + 1. Example: start X 10, end X
                            ' 30 and intAccurance 10 give left 100 and width 201.
                            bw.Write(SendSeriesData("E20," & CInt(intStartPointX(counts) * intAccurance).ToString & "," & CInt(intStartPointY(counts) * intAccurance).ToString & "," & (CInt(intEndPointX(counts) * intAccurance) - CInt(intStartPointX(counts) * intAccurance) + 1).ToString & "," & (CInt(intEndPointY(counts) * intAccurance) - CInt(intStartPointY(counts) * intAccurance) + 1).ToString)) '设置画图最大字节数
                            ' Rows run from the region's top to its bottom pixel, both ends
                            ' included. The body below handles two rows per pass.
                            For pi As Integer = CInt(intStartPointY(counts) * intAccurance) To CInt(intEndPointY(counts) * intAccurance)
                                ' The first row of each pair runs left to right across the region,
                                ' both ends included.
                                For pj As Integer = CInt(intStartPointX(counts) * intAccurance) To CInt(intEndPointX(counts) * intAccurance)
                                    Dim originalColor As Color
                                    ' GetPixel takes the column first, so pj is the x position and
                                    ' pi the row.
                                    originalColor = bitmapWholeBlackActivePicture.GetPixel(pj, pi)
                                    Dim cTotal As UInteger
                                    ' As in the preview, only the red component decides the bit.
                                    cTotal = originalColor.R
                                    ' A pixel with R = 0 becomes bit 1 and any other value bit 0.
                                    ' Bits fill each byte from the high end. A byte gets at most
                                    ' eight shifts, which keeps it within 0 to 255.
                                    If cTotal = 0 Then
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 1
                                    Else
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 0
                                    End If
                                    ' One more bit is now in the current byte. At eight, the byte
                                    ' is complete and the position moves on.
                                    bytTemp += 1
                                    If bytTemp = 8 Then
                                        bytTemp = 0
                                        ' The completed byte stays in the buffer until the whole
                                        ' package is full or the region ends.
                                        lngX_20StartPosition += 1
                                    End If
                                    ' When the buffer is full it is sent as one package numbered
                                    ' by bytLine. It is then cleared to zero so the shifts for the
                                    ' next package start from 0.
                                    If lngX_20StartPosition = intPicPackageCount + 1 Then
                                        ' SendDrawData receives the full buffer and the package
                                        ' number. Its result is written to the file at the current
                                        ' position.
                                        bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                        ' Package numbers rise by one within a region. Example: a
                                        ' region needing three packages numbers them 1, 2 and 3.
                                        bytLine += 1
                                        ' Every byte of the buffer is cleared, so bits shifted
                                        ' into the next package start from zero.
                                        For clearCount = 0 To intPicPackageCount
                                            strFileNCOrder(clearCount) = 0
                                        Next clearCount
                                        lngX_20StartPosition = 0
                                        bytTemp = 0
                                    End If
                                Next
                                ' A row that ends partway through a byte has that byte shifted up
                                ' with zero bits to fill it. Writing then moves on to a fresh
                                ' byte, so the next row never shares a byte with this one.
                                ' Example: a region 201 pixels wide takes 25 full bytes plus one
                                ' bit, giving 26 bytes for the row.
                                If bytTemp <> 0 Then
                                    Dim bytSaveFlag As Integer
                                    bytSaveFlag = bytTemp
                                    ' bytTemp now holds the number of zero bits needed to complete
                                    ' the byte. Example: one leftover bit gives 8 − 1 = 7.
                                    bytTemp = 8 - bytTemp
                                    ' Each pass shifts the partial byte left by one. A single
                                    ' leftover 1 bit becomes 128 after seven shifts.
                                    For preBit = 0 To bytTemp - 1
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2
                                    Next preBit
                                    ' The padded byte is complete, so the position moves to the
                                    ' next byte.
                                    lngX_20StartPosition += 1
                                End If
                                ' Padding can fill the last byte of the buffer, so the full-buffer
                                ' check runs again here.
                                If lngX_20StartPosition = intPicPackageCount + 1 Then
                                    bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                    bytLine += 1
                                    For clearCount = 0 To intPicPackageCount
                                        strFileNCOrder(clearCount) = 0
                                    Next clearCount
                                    lngX_20StartPosition = 0
                                    bytTemp = 0
                                End If
                                ' Rows run as a serpentine: this pass goes left to right and the
                                ' next goes right to left. When no row remains after this one the
                                ' loop ends here, so an odd row count ends on a left-to-right row.
                                If pi + 1 > CInt(intEndPointY(counts) * intAccurance) Then
                                    ' Exit For leaves the row loop for this region. What follows
                                    ' is the final package send for the region.
                                    Exit For
                                End If
                                ' pi is advanced by hand for the return row, and the For's own
                                ' step then adds one more, so each outer pass covers two rows.
                                ' Example: rows 0 to 4 run as 0 and 1, then 2 and 3, then 4 alone.
                                pi += 1
                                ' The return row runs from the right edge back to the left with
                                ' Step −1, both ends included, so it reads exactly as many pixels
                                ' as the forward row.
                                For pj As Integer = CInt(intEndPointX(counts) * intAccurance) To CInt(intStartPointX(counts) * intAccurance) Step -1
                                    Dim originalColor As Color
                                    ' pi has already been advanced, so this reads the row below
                                    ' the forward row just packed.
                                    originalColor = bitmapWholeBlackActivePicture.GetPixel(pj, pi)
                                    Dim cTotal As UInteger
                                    cTotal = originalColor.R
                                    ' The return row uses the same polarity as the forward row: a
                                    ' red value of 0 becomes a 1 bit.
                                    If cTotal = 0 Then
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 1
                                    Else
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 0
                                    End If
                                    bytTemp += 1
                                    If bytTemp = 8 Then
                                        bytTemp = 0
                                        lngX_20StartPosition += 1
                                    End If
                                    ' The buffer can fill midway through a return row as well, and
                                    ' it is sent at once with the next package number.
                                    If lngX_20StartPosition = intPicPackageCount + 1 Then
                                        bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                        bytLine += 1
                                        For clearCount = 0 To intPicPackageCount
                                            strFileNCOrder(clearCount) = 0
                                        Next clearCount
                                        lngX_20StartPosition = 0
                                        bytTemp = 0
                                    End If
                                Next
                                ' A return row that ends mid-byte is padded with zero bits in the
                                ' same way as a forward row.
                                If bytTemp <> 0 Then
                                    Dim bytSaveFlag As Integer
                                    bytSaveFlag = bytTemp
                                    bytTemp = 8 - bytTemp
                                    For preBit = 0 To bytTemp - 1
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2
                                    Next preBit
                                    lngX_20StartPosition += 1
                                End If
                                ' Padding at the end of the return row can complete the last byte
                                ' of the buffer, so the full-buffer check runs again.
                                If lngX_20StartPosition = intPicPackageCount + 1 Then
                                    bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                    bytLine += 1
                                    For clearCount = 0 To intPicPackageCount
                                        strFileNCOrder(clearCount) = 0
                                    Next clearCount
                                    lngX_20StartPosition = 0
                                    bytTemp = 0
                                End If
                            Next
                            ' Setting the position to the full count makes the If below always
                            ' true. The last package of every region is therefore sent with its
                            ' unused tail bytes at zero, and the counters are cleared before the
                            ' next region. If the buffer had just been sent, this package is all
                            ' zero.
                            lngX_20StartPosition = intPicPackageCount + 1
                            If lngX_20StartPosition = intPicPackageCount + 1 Then
                                ' This final send closes the region. Unused tail bytes are zero
                                ' because the buffer is cleared after every send.
                                bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                ' The package number rises here as well, but the next region
                                ' starts again from 1.
                                bytLine += 1
                                For clearCount = 0 To intPicPackageCount
                                    strFileNCOrder(clearCount) = 0
                                Next clearCount
                                lngX_20StartPosition = 0
                                bytTemp = 0
                            End If
                        Next
                        ' E22 and E24 follow the last region.
                        bw.Write(SendSeriesData("E22"))
                        bw.Write(SendSeriesData("E24"))
                    ' Mode 1 writes the same header and region stream as mode 0, read from
                    ' bitmapWholeGrayActivePicture.
                    Case enumDrawMode.Gray
                        ' Mode 1 opens with S100 and F7000 in the same order as mode 0.
                        bw.Write(SendSeriesData("S100"))
                        bw.Write(SendSeriesData("F7000"))
                        ' The same firmware string check decides whether E06,1 follows, read from
                        ' ReadData at save time.
                        If Not ReadData.strFirmwareVision = "V1.1.1.20180822_release" Then
                            bw.Write(SendSeriesData("E06,1"))
                        End If
                        ' The E04 choice is the same as in mode 0: 20, 10 and 16 map to E04,1,
                        ' E04,2 and E04,0, and any other value writes nothing.
                        Select Case intAccurance
                            Case Is = 20
                                bw.Write(SendSeriesData("E04,1"))
                            Case Is = 10
                                bw.Write(SendSeriesData("E04,2"))
                            Case Is = 16
                                bw.Write(SendSeriesData("E04,0"))
                        End Select
                        ' Each mode 1 region is emitted with an E20 header and then its packages,
                        ' in group order.
                        For counts = 0 To intLength - 1
                            bytLine = 1
                            ' The end point is pulled back against the gray bitmap's own height,
                            ' so GetPixel stays inside it.
                            If CInt(intEndPointY(counts) * intAccurance) = bitmapWholeGrayActivePicture.Height Then
                                intEndPointY(counts) = (bitmapWholeGrayActivePicture.Height - 1) / intAccurance
                            End If
                            If CInt(intEndPointX(counts) * intAccurance) = bitmapWholeGrayActivePicture.Width Then
                                intEndPointX(counts) = (bitmapWholeGrayActivePicture.Width - 1) / intAccurance
                            End If
                            ' Example: start (5, 2) and end (7.4, 3) at intAccurance 10 give left
                            ' 50, top 20, width 74 − 50 + 1 = 25 and height 30 − 20 + 1 = 11.
                            bw.Write(SendSeriesData("E20," & CInt(intStartPointX(counts) * intAccurance).ToString & "," & CInt(intStartPointY(counts) * intAccurance).ToString & "," & (CInt(intEndPointX(counts) * intAccurance) - CInt(intStartPointX(counts) * intAccurance) + 1).ToString & "," & (CInt(intEndPointY(counts) * intAccurance) - CInt(intStartPointY(counts) * intAccurance) + 1).ToString)) '设置画图最大字节数
                            For pi As Integer = CInt(intStartPointY(counts) * intAccurance) To CInt(intEndPointY(counts) * intAccurance)
                                For pj As Integer = CInt(intStartPointX(counts) * intAccurance) To CInt(intEndPointX(counts) * intAccurance)
                                    Dim originalColor As Color
                                    ' Pixels come from bitmapWholeGrayActivePicture, the bitmap
                                    ' Gray processed object by object above.
                                    originalColor = bitmapWholeGrayActivePicture.GetPixel(pj, pi)
                                    Dim cTotal As UInteger
                                    cTotal = originalColor.R
                                    If cTotal = 0 Then
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 1
                                    Else
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 0
                                    End If
                                    bytTemp += 1
                                    If bytTemp = 8 Then
                                        bytTemp = 0
                                        lngX_20StartPosition += 1
                                    End If
                                    ' Example: with intPicPackageCount 3, the buffer holds four
                                    ' bytes. A 16-pixel-wide region fills two bytes per row, so a
                                    ' package goes out after every second row.
                                    If lngX_20StartPosition = intPicPackageCount + 1 Then
                                        bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                        bytLine += 1
                                        For clearCount = 0 To intPicPackageCount
                                            strFileNCOrder(clearCount) = 0
                                        Next clearCount
                                        lngX_20StartPosition = 0
                                        bytTemp = 0
                                    End If
                                Next
                                ' A gray row that ends mid-byte is padded with zero bits, as in
                                ' mode 0.
                                If bytTemp <> 0 Then
                                    Dim bytSaveFlag As Integer
                                    bytSaveFlag = bytTemp
                                    bytTemp = 8 - bytTemp
                                    For preBit = 0 To bytTemp - 1
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2
                                    Next preBit
                                    lngX_20StartPosition += 1
                                End If
                                If lngX_20StartPosition = intPicPackageCount + 1 Then
                                    bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                    bytLine += 1
                                    For clearCount = 0 To intPicPackageCount
                                        strFileNCOrder(clearCount) = 0
                                    Next clearCount
                                    lngX_20StartPosition = 0
                                    bytTemp = 0
                                End If
                                ' This ends the pass when the row after pi would lie below the
                                ' region's last row, so the return row is skipped on an odd final
                                ' row.
                                If (pi + 1) > (intEndPointY(counts) * intAccurance) Then
                                    Exit For
                                End If
                                ' pi is advanced by hand for the return row, and the For's step
                                ' adds one more, so each pass covers two rows.
                                pi += 1
                                ' The return row runs right to left across the same columns as the
                                ' forward row.
                                For pj As Integer = CInt(intEndPointX(counts) * intAccurance) To CInt(intStartPointX(counts) * intAccurance) Step -1
                                    Dim originalColor As Color
                                    originalColor = bitmapWholeGrayActivePicture.GetPixel(pj, pi)
                                    Dim cTotal As UInteger
                                    cTotal = originalColor.R
                                    If cTotal = 0 Then
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 1
                                    Else
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2 + 0
                                    End If
                                    bytTemp += 1
                                    If bytTemp = 8 Then
                                        bytTemp = 0
                                        lngX_20StartPosition += 1
                                    End If
                                    ' The buffer is checked after every pixel of the return row
                                    ' and sent as soon as it is full.
                                    If lngX_20StartPosition = intPicPackageCount + 1 Then
                                        bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                        bytLine += 1
                                        For clearCount = 0 To intPicPackageCount
                                            strFileNCOrder(clearCount) = 0
                                        Next clearCount
                                        lngX_20StartPosition = 0
                                        bytTemp = 0
                                    End If
                                Next
                                If bytTemp <> 0 Then
                                    Dim bytSaveFlag As Integer
                                    bytSaveFlag = bytTemp
                                    bytTemp = 8 - bytTemp
                                    For preBit = 0 To bytTemp - 1
                                        strFileNCOrder(lngX_20StartPosition) = strFileNCOrder(lngX_20StartPosition) * 2
                                    Next preBit
                                    lngX_20StartPosition += 1
                                End If
                                If lngX_20StartPosition = intPicPackageCount + 1 Then
                                    bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                    bytLine += 1
                                    For clearCount = 0 To intPicPackageCount
                                        strFileNCOrder(clearCount) = 0
                                    Next clearCount
                                    lngX_20StartPosition = 0
                                    bytTemp = 0
                                End If
                            Next
                            ' As in mode 0, the last package of each region is always sent, with
                            ' its unused tail bytes at zero.
                            lngX_20StartPosition = intPicPackageCount + 1
                            If lngX_20StartPosition = intPicPackageCount + 1 Then
                                bw.Write(SendDrawData(strFileNCOrder, bytLine))
                                bytLine += 1
                                For clearCount = 0 To intPicPackageCount
                                    strFileNCOrder(clearCount) = 0
                                Next clearCount
                                lngX_20StartPosition = 0
                                bytTemp = 0
                            End If
                        Next
                        ' E22 and E24 close the mode 1 stream after its last region.
                        bw.Write(SendSeriesData("E22"))
                        bw.Write(SendSeriesData("E24"))
                    Case enumDrawMode.Grbl
                        ' Mode 2 opens with the same S100 and F7000 commands, followed by the
                        ' optional E06,1.
                        bw.Write(SendSeriesData("S100"))
                        bw.Write(SendSeriesData("F7000"))
                        If Not ReadData.strFirmwareVision = "V1.1.1.20180822_release" Then
                            bw.Write(SendSeriesData("E06,1"))
                        End If
                        ' E21 carries 0, 0, GRBLWidth and GRBLHeight. No E04 is written in this
                        ' mode.
                        bw.Write(SendSeriesData("E21,0,0," & GRBLWidth.ToString & "," & GRBLHeight.ToString))
                        Dim sigletteradd As String
                        Dim siglettersb As String
                        Dim letteradd As String
                        Dim letterob As String
                        Dim GRBLList As String
                        Dim GRBL As Integer
                        GRBL = 0
                        Dim signGRBL As Integer
                        signGRBL = 0
                        siglettersb = ""
                        sigletteradd = ""
                        letterob = ""
                        letteradd = ""
                        GRBLList = ""
                        ' strGRBLCommand is replaced by a new one-slot array, and whatever it held
                        ' before this save is discarded.
                        ReDim strGRBLCommand(0)
                        Dim x_value As Single
                        Dim y_value As Single
                        Dim x_valueadd As Single
                        Dim y_valueadd As Single
                        x_value = 0
                        y_value = 0
                        x_valueadd = 0
                        y_valueadd = 0
                        Dim j As Integer
                        j = 0
                        ' Each strGRBL line is written as one command, in order. Lines that are
                        ' empty or contain only spaces are dropped, and the rest go out untrimmed.
                        For GRBL = 0 To strGRBL.Length - 1
                            ReDim Preserve strGRBLCommand(GRBL)
                            ' GRBLList holds the current strGRBL line exactly as stored, leading
                            ' and trailing spaces included.
                            GRBLList = strGRBL(GRBL)
                            If LTrim(Trim(GRBLList)) <> "" Then
                                ' Each non-blank line becomes one command, in the order of
                                ' strGRBL. Example: lines "G0 X1", "  " and "G1 Y2" produce two
                                ' commands.
                                bw.Write(SendSeriesData(GRBLList))
                            End If
                        Next
                        ' E22 and E24 close the mode 2 stream, and the file ends after them
                        ' because mode 2 writes no layout.
                        bw.Write(SendSeriesData("E22"))
                        bw.Write(SendSeriesData("E24"))
                End Select
                ' A mode 2 file ends after the G-code stream. Only modes 0 and 1 carry the project
                ' layout.
                If intDrawMode = enumDrawMode.Grbl Then
                Else
                    ' BinaryWriter writes this tag as a length prefix followed by its UTF-8 bytes.
                    ' The layout from here on has no field names or separators. A reader must read
                    ' the same fields in the same order with the same types, and inserting,
                    ' dropping or retyping a field shifts everything after it.
                    bw.Write("V2")
                    ' The design area's width and height head the layout fields. Each value is
                    ' written at its declared type's size, with nothing between fields.
                    bw.Write(intActiveFormW)
                    bw.Write(intActiveFormH)
                    bw.Write(intRulerWidth)
                    ' intAccurance is stored as used in this save, for the pixel scaling of every
                    ' region and the E04 choice.
                    bw.Write(intAccurance)
                    bw.Write(intShowAccurance)
                    bw.Write(intRulerAccurance)
                    bw.Write(intActiveToRuler)
                    ' The show start position is written as two separate values, X first and then
                    ' Y.
                    bw.Write(pointShowActiveStartPosition.X)
                    bw.Write(pointShowActiveStartPosition.Y)
                    ' This count fixes how many object records follow the whole-image block. A
                    ' reader that gets it wrong misreads every later record.
                    bw.Write(intPictureCount)
                    bw.Write(intMouseOnObjectNumber)
                    ' After a rebuild this is the 0 set above. When BeginDrawForm is visible, it
                    ' is the value current at save time.
                    bw.Write(intSelectedPictureTotal)
                    bw.Write(intActiveContainObject)
                    bw.Write(intSelectObject)
                    bw.Write(intMouseDownMousePositionStatue)
                    ' Only the Black or Gray values are stored here, because mode 2 never reaches
                    ' the layout.
                    bw.Write(intDrawMode)
                    ' After a rebuild, intDrawCount equals intPictureCount, since the loop above
                    ' counted one entry per object.
                    bw.Write(intDrawCount)
                    bw.Write(intThreshold)
                    ' Xscale is written before yscale. Their sizes follow their declared types.
                    bw.Write(Xscale)
                    bw.Write(yscale)
                    ' intLanguage is the last header field, just before the length-prefixed
                    ' whole-image block.
                    bw.Write(intLanguage)
                    '将bitmap保存成byte数组
                    Dim m1 As System.IO.MemoryStream
                    Dim picArray() As Byte
                    ' The MemoryStream grows as the image is saved into it, so no size needs to be
                    ' known beforehand.
                    m1 = New System.IO.MemoryStream
                    ' The whole design image is stored as BMP, while each object image below is
                    ' stored as PNG.
                    bitmapWholeActivePicture.Save(m1, System.Drawing.Imaging.ImageFormat.Bmp)
                    ' GetBuffer returns the stream's internal array, whose length can exceed the
                    ' bytes actually written. The length prefix and the block below cover the
                    ' whole array, so the stored block can end in unused bytes after the BMP data.
                    picArray = m1.GetBuffer()
                    ' picArray was taken before closing, so closing the stream does not affect the
                    ' array already held by picArray.
                    m1.Close()
                    ' Length is an Integer, so each block is preceded by a 4-byte count.
                    bw.Write(picArray.Length)
                    ' The whole array is written as one block right after its length, so a reader
                    ' can take the block with a single read of that many bytes.
                    bw.Write(picArray, 0, picArray.Length)
                    ' One record per object follows in index order, as many as the intPictureCount
                    ' written above.
                    For pictureActiveCount = 0 To intPictureCount - 1
                        ' Each object record starts with these fields in a fixed order. Every
                        ' later field depends on that order staying unchanged.
                        bw.Write(sigMouseDownTextR(pictureActiveCount))
                        bw.Write(intTextStartAngel(pictureActiveCount))
                        bw.Write(sigTextEllipesHeight(pictureActiveCount))
                        bw.Write(sigTextEllipesWidth(pictureActiveCount))
                        ' The stored start position is written as X then Y, followed by the stored
                        ' size as Width then Height.
                        bw.Write(pointPictureStartPosition(pictureActiveCount).X)
                        bw.Write(pointPictureStartPosition(pictureActiveCount).Y)
                        bw.Write(sizePictureSize(pictureActiveCount).Width)
                        bw.Write(sizePictureSize(pictureActiveCount).Height)
                        ' A missing object image is replaced by a 10×10 bitmap and stored back in
                        ' the array, so every record has an image block.
                        If bitmapActivePicture(pictureActiveCount) Is Nothing Then
                            bitmapActivePicture(pictureActiveCount) = New Bitmap(10, 10)
                        End If
                        Dim picArray1() As Byte
                        picArray1 = New Byte(0) {}
                        ' A new stream is used for each object, so the image blocks never share
                        ' data.
                        m1 = New System.IO.MemoryStream
                        ' Object images are saved as PNG, unlike the whole design image, which is
                        ' saved as BMP.
                        bitmapActivePicture(pictureActiveCount).Save(m1, System.Drawing.Imaging.ImageFormat.Png)
                        ' As with the whole image, GetBuffer returns the stream's internal array,
                        ' and its full length is what the count below records.
                        picArray1 = m1.GetBuffer()
                        m1.Close()
                        bw.Write(picArray1.Length)
                        ' The object's image block is written whole, straight after its length.
                        bw.Write(picArray1, 0, picArray1.Length)
                        ' The stored type is the same value that selected the box rules above.
                        bw.Write(intContainType(pictureActiveCount))
                        bw.Write(intTextType(pictureActiveCount))
                        bw.Write(intTextHorizentalType(pictureActiveCount))
                        bw.Write(intTextDis(pictureActiveCount))
                        bw.Write(intTextTurnDir(pictureActiveCount))
                        bw.Write(intTextDir(pictureActiveCount))
                        bw.Write(sigTextR(pictureActiveCount))
                        bw.Write(intTextAngel(pictureActiveCount))
                        bw.Write(bolTextOpposite(pictureActiveCount))
                        bw.Write(intWordDis(pictureActiveCount))
                        bw.Write(intTurn(pictureActiveCount))
                        bw.Write(intMirror(pictureActiveCount))
                        bw.Write(intZoomStyle(pictureActiveCount))
                        bw.Write(bolKeepScale(pictureActiveCount))
                        ' The mouse-down start position is written as X then Y, then the
                        ' mouse-down size as Width then Height.
                        bw.Write(pointMouseDownPictureStartPosition(pictureActiveCount).X)
                        bw.Write(pointMouseDownPictureStartPosition(pictureActiveCount).Y)
                        bw.Write(sizeMouseDownPictureSize(pictureActiveCount).Width)
                        bw.Write(sizeMouseDownPictureSize(pictureActiveCount).Height)
                        ' The draw size is written Height first and then Width, the opposite order
                        ' to the two size pairs written above.
                        bw.Write(sigDrawPictureSizeHeight(pictureActiveCount))
                        bw.Write(sigDrawPictureSizeWidth(pictureActiveCount))
                        ' The draw start position follows, X before y.
                        bw.Write(sigPictureDrawStartPositionX(pictureActiveCount))
                        bw.Write(sigPictureDrawStartPositiony(pictureActiveCount))
                        ' sigTextHeightPro comes before sigTextWidthPro.
                        bw.Write(sigTextHeightPro(pictureActiveCount))
                        bw.Write(sigTextWidthPro(pictureActiveCount))
                        ' Comparing a String with = Nothing is also true for the empty string.
                        ' Either way, an empty text is written as a zero length with no bytes.
                        If strTextString(pictureActiveCount) = Nothing Then
                            strTextString(pictureActiveCount) = ""
                        End If
                        Dim textBytes() As Byte
                        ' Encoding.Unicode is UTF-16 little-endian. The Integer byte count comes
                        ' first, then the bytes.
                        textBytes = System.Text.Encoding.Unicode.GetBytes(strTextString(pictureActiveCount))
                        ' The count is in bytes, not characters. Under UTF-16 each character here
                        ' takes two bytes, so "AB" is stored as 4 followed by four bytes.
                        bw.Write(textBytes.Length)
                        bw.Write(textBytes, 0, textBytes.Length)
                        ' The font style code, line width and number flag follow the text block in
                        ' this order.
                        bw.Write(intFontStyle(pictureActiveCount))
                        bw.Write(sigLineWidth(pictureActiveCount))
                        bw.Write(bolTextAddNum(pictureActiveCount))
                        '输入Text的Font,求出text才能改变
                        If fontTextFont(pictureActiveCount) Is Nothing Then
                            ' A missing font is replaced by a 10-point font with the name given
                            ' here and stored back, so every record carries font data.
                            fontTextFont(pictureActiveCount) = New Font("宋体", 10)
                        End If
                        ' The font name is stored as UTF-16 bytes with a byte count in front.
                        ' Example: a five-character name gives a count of 10.
                        textBytes = System.Text.Encoding.Unicode.GetBytes(fontTextFont(pictureActiveCount).Name)
                        bw.Write(textBytes.Length)
                        bw.Write(textBytes, 0, textBytes.Length)
                        ' Strikeout and Underline are written as two Booleans, Strikeout first.
                        bw.Write(fontTextFont(pictureActiveCount).Strikeout)
                        bw.Write(fontTextFont(pictureActiveCount).Underline)
                        ' Font.Size is a Single, so four bytes are written.
                        bw.Write(fontTextFont(pictureActiveCount).Size)
                        ' fontSize holds a style code despite its name. The point size has already
                        ' been written just above.
                        Dim fontSize As Integer
                        ' Bold, Italic and Regular map to 1, 2 and 0, their FontStyle values. A
                        ' combined style, such as Bold with Italic, is written as its FontStyle
                        ' value too, which OpenFile reads back.
                        Select Case fontTextFont(pictureActiveCount).Style
                            ' A font that is only Bold is stored as 1.
                            Case FontStyle.Bold
                                fontSize = 1
                            ' A font that is only Italic is stored as 2.
                            Case FontStyle.Italic
                                fontSize = 2
                            ' A plain font is stored as 0.
                            Case FontStyle.Regular
                                fontSize = 0
                            ' Any combination is stored as the raw FontStyle value. Example: Bold
                            ' with Underline is 1 + 4 = 5, and Bold with Italic is 3.
                            Case Else
                                fontSize = fontTextFont(pictureActiveCount).Style
                        End Select
                        ' The style code is the last field of each object record. The next record,
                        ' if any, starts right after it.
                        bw.Write(fontSize)
                    Next
                End If
                ' Closing the writer flushes it and also closes fsr, so the fsr.Close after it has
                ' nothing left to do.
                bw.Close()
                fsr.Close()
                ' The success message appears only after the writer and stream are closed, so the
                ' file is complete on disk when it is shown.
                SendMassageBox(strSaveFileSucceed)
            Else
                ' This message appears only when the dialog returned OK with an empty name. No
                ' file has been created or changed.
                MessageBox.Show("文件名为空")
            End If
        End If
    End Function
End Module
