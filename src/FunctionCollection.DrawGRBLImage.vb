' Builds a scaled preview bitmap of the loaded GRBL command list, and sets the shared size, origin
' and scale values that go with it. It walks the module-level array strGRBLCommand three times:
' first for the largest X and Y, then for the smallest coordinates reached by motion commands,
' then to scale every entry in place and draw it. The unscaled extents are compared with the
' machine travel in ReadData to enable or disable the start button on BeginDrawForm, and they also
' fix the bitmap size and the Xscale and yscale factors. Drawing keeps the pen position in lngX
' and lngY and a pen-down flag switched by M03 and M05, so entries are processed strictly in array
' order. Because the array is rescaled in place, its entries hold pixel coordinates once this
' returns, and running it again would scale them a second time.
Partial Module FunctionCollection
    Function DrawGRBLImage()
        ' blnDot is the pen-down state for straight G1 moves. It starts False, so G1 moves that
        ' come before the first M03 leave no line on the preview.
        Dim blnGRBL, blnGraphic, blnDot As Boolean
        Dim g As Graphics
        Dim i As Integer
        Dim strCommand As String
        Dim strCommandGRBL As String
        ' lngX and lngY hold the current pen position in scaled pixel units while drawing. They
        ' start at zero, so the first drawn move begins at the origin in the bottom-left corner of
        ' the bitmap.
        Dim lngX As Single = 0
        Dim lngY As Single = 0
        ' The extents start at zero, so the bounding box always includes the origin. Negative
        ' coordinates never enlarge it, and a program whose X or Y values are all negative leaves
        ' that extent at zero.
        Dim lngWidth As Single = 0
        Dim lngHeight As Single = 0
        Dim lngR As Single


        ' Takes the largest X and Y over every entry, whatever its command, including the last
        ' one. For example, X values of 120, 40 and 80 give lngWidth 120.
        For i = 0 To strGRBLCommand.Length - 1
            If strGRBLCommand(i).X > lngWidth Then lngWidth = strGRBLCommand(i).X
            If strGRBLCommand(i).Y > lngHeight Then lngHeight = strGRBLCommand(i).Y
        Next
        ' These shared values keep the unscaled extents, because the drawing loop below overwrites
        ' the array with scaled coordinates.
        GRBLWidth = lngWidth
        GRBLHeight = lngHeight
        ' GRBLX and GRBLY are seeded with the maxima so that the minimum search below can only
        ' lower them.
        GRBLX = GRBLWidth
        GRBLY = GRBLHeight

        ' Marks whether the first rapid move to the origin has already been seen. That move is the
        ' only one the minimum search skips.
        Dim FirstCommand As Integer = 0

        ' This loop stops one entry short of the end, so the last entry never takes part in the
        ' minimum.
        For i = 0 To strGRBLCommand.Length - 2
            ' Matching is exact after trimming. Spellings such as "G00" or "G2" fail this test and
            ' also fall through the drawing Select Case below.
            strCommand = LTrim(Trim(strGRBLCommand(i).strCommand))
            If strCommand = "G0" Or strCommand = "G1" Or strCommand = "G02" Or strCommand = "G03" Then
                '起点有多长
                If strCommand = "G0" And strGRBLCommand(i).X = 0 And strGRBLCommand(i).Y = 0 Then
                    ' Example: G0 X0 Y0, then G1 X20 Y30, then G0 X0 Y0. The first G0 only sets
                    ' the flag, the G1 lowers the values to 20 and 30 if the maxima were larger,
                    ' and the second G0 sets them to 0.
                    If FirstCommand = 0 Then
                        FirstCommand = 1
                    Else
                        GRBLX = 0
                        GRBLY = 0
                    End If
                Else
                    ' Any other motion entry lowers GRBLX and GRBLY to its own X and Y when they
                    ' are smaller. After a reset to zero, only negative coordinates can lower them
                    ' further.
                    If strGRBLCommand(i).X < GRBLX Then GRBLX = strGRBLCommand(i).X
                    If strGRBLCommand(i).Y < GRBLY Then GRBLY = strGRBLCommand(i).Y
                End If
            End If
        Next
        ' Uses the unscaled extents, before any scaling. Val reads the leading number of the
        ' travel text and gives 0 when there is none, so an empty travel setting makes any
        ' positive extent count as too large.
        If lngWidth > Val(ReadData.strMachineTravelX) Or lngHeight > Val(ReadData.strMachineTravelY) Then
            ' Shows the message held in strlarge and turns off the start button. The Else branch
            ' turns it back on, so each call leaves the button matching the current program.
            SendMassageBox(strlarge)
            My.Forms.BeginDrawForm.tsbStartDraw.Enabled = False
        Else
            My.Forms.BeginDrawForm.tsbStartDraw.Enabled = True
        End If
        ' Dividing both sides by 500 does not change the result, so this just tests whether the
        ' width is larger than the height. On a tie, the Else branch fits the height.
        If lngWidth / 500 > lngHeight / 500 Then
            ' The longer side becomes 510 pixels while the scale maps the extent to 500, which
            ' leaves a 10-pixel margin past the farthest point. Example: width 200 and height 100
            ' give a bitmap of 510 by CInt(100 / (200 / 510)) = 255.
            bitmapWholeBlackActivePicture = New Bitmap(510, CInt(lngHeight / (lngWidth / 510)))
            ' With width 200, Xscale = 500 / 200 = 2.5 pixels per unit.
            Xscale = 500 / lngWidth
            ' This simplifies to 500 / lngWidth, the same value as Xscale, so circles keep their
            ' shape. For width 200 and height 100 it is (100 / 0.4) / 100 = 2.5.
            yscale = (lngHeight / (lngWidth / 500)) / lngHeight
        Else
            ' Mirror case for a taller program. Example: width 100 and height 200 give a bitmap of
            ' CInt(100 / (200 / 510)) = 255 by 510.
            bitmapWholeBlackActivePicture = New Bitmap(CInt(lngWidth / (lngHeight / 510)), 510)
            ' This also reduces to 500 / lngHeight, so Xscale and yscale are equal in both
            ' branches.
            Xscale = (lngWidth / (lngHeight / 500)) / lngWidth
            yscale = 500 / lngHeight
        End If

        ' The new bitmap replaces whatever the shared field held before, and every later drawing
        ' call draws onto it through g.
        g = Graphics.FromImage(bitmapWholeBlackActivePicture)
        ' Green line along the bottom row, which is where machine Y = 0 lands after the vertical
        ' flip used below.
        g.DrawLine(Pens.Green, 0, bitmapWholeBlackActivePicture.Height - 1, bitmapWholeBlackActivePicture.Width, bitmapWholeBlackActivePicture.Height - 1)
        ' Green vertical line one pixel in from the left edge. Together with the bottom line, it
        ' marks the X and Y axes.
        g.DrawLine(Pens.Green, 1, bitmapWholeBlackActivePicture.Height, 1, 0)


        For i = 0 To strGRBLCommand.Length - 1
            strGRBLCommand(i).X = strGRBLCommand(i).X * Xscale
            strGRBLCommand(i).Y = strGRBLCommand(i).Y * yscale
            strGRBLCommand(i).I = strGRBLCommand(i).I * Xscale
            strGRBLCommand(i).J = strGRBLCommand(i).J * yscale
            ' This reads the command text again in trimmed form, the same way the minimum search
            ' did.
            strCommandGRBL = LTrim(Trim(strGRBLCommand(i).strCommand))

            ' Only the exact texts below are handled. Any other entry draws nothing and leaves the
            ' pen position unchanged.
            Select Case strCommandGRBL
                Case "G0"
                    ' Rapid moves are always drawn in black, whatever the pen state. Bitmap rows
                    ' grow downward, so each Y is flipped as Height minus Y: with Height 255,
                    ' machine Y 100 lands on row 155.
                    g.DrawLine(Pens.Black, lngX, bitmapWholeBlackActivePicture.Height - lngY, strGRBLCommand(i).X, bitmapWholeBlackActivePicture.Height - strGRBLCommand(i).Y)
                    lngX = strGRBLCommand(i).X
                    lngY = strGRBLCommand(i).Y
                Case "G1"
                    ' A straight move is drawn only while M03 has set blnDot. The position is
                    ' updated either way, so the next segment starts from the right point.
                    If blnDot = True Then g.DrawLine(Pens.Black, lngX, bitmapWholeBlackActivePicture.Height - lngY, strGRBLCommand(i).X, bitmapWholeBlackActivePicture.Height - strGRBLCommand(i).Y)
                    lngX = strGRBLCommand(i).X
                    lngY = strGRBLCommand(i).Y
                Case "G02"
                    lngR = Math.Sqrt(strGRBLCommand(i).I * strGRBLCommand(i).I + strGRBLCommand(i).J * strGRBLCommand(i).J)
                    If strGRBLCommand(i).I < 0 And strGRBLCommand(i).J < 0 Then

                        ' Every arc uses the square around the centre: left = cx - r, top = Height
                        ' - (cy + r), side = 2r. Rectangle holds whole numbers, so these values
                        ' are rounded to pixels. The four sub-branches pick the end point's
                        ' quadrant around the centre. An end point exactly level with the centre
                        ' in X and below it in Y matches none of them, and no arc is drawn for it.
                        If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then
                            ' The sweep is the signed difference between the start and end
                            ' directions, each taken as the Atan of a ratio inside its quadrant
                            ' and converted to degrees with the factor 180 / 3.14. DrawArc draws a
                            ' positive sweep clockwise and a negative one counterclockwise on the
                            ' bitmap.
                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 270), CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) - Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180))
                        ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                            ' When the end point is up and left of the centre, it lies in the next
                            ' quadrant, so 180 is added to the angle between the two directions.
                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 270), CSng(CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180) + 180))
                        ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 270), CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180))
                        ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 270), CSng(CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180) + 90))
                        End If
                    ElseIf strGRBLCommand(i).I >= 0 And strGRBLCommand(i).J < 0 Then

                        If strGRBLCommand(i).I = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                ' Example: start (0,10) with I = 0 and J = -10 gives centre (0,0)
                                ' and r = 10. End (10,0) falls in this branch, and Atan(10/0)
                                ' takes the infinite ratio as a quarter turn, so the sweep is
                                ' about 90. The arc runs clockwise from the top of the circle to
                                ' its right side.
                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(270), CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 270, CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180) + 270)
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 270, CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 90)
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 270, CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180) + 180)
                            End If
                        Else
                            ' With I > 0, the start point is up and left of the centre. The start
                            ' angle Atan(-J/I) + 180 gives 225 for I = 10 and J = -10.
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                ' Here the sweep adds the angle from the start direction to the
                                ' vertical and the angle from the vertical to the end direction.
                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180 + 180), CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180 + 180), CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) - Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180 + 180), CSng(CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180 + 180), CSng(CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180) + 180))
                            End If
                        End If

                    ElseIf strGRBLCommand(i).I < 0 And strGRBLCommand(i).J >= 0 Then

                        ' With J = 0, the start point lies straight right of the centre, so the
                        ' arc starts at angle 0. This avoids the division by J that the general
                        ' sweep formula needs.
                        If strGRBLCommand(i).J = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 0, CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 270)
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 0, CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180) + 180)
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(0), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 0, CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180) + 90)
                            End If
                        Else
                            ' With I < 0 and J > 0, the start point is down and right of the
                            ' centre. Atan(-J/I) gives 45 for I = -10 and J = 10, which points
                            ' down and right on the y-down bitmap.
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180), CSng(CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180), CSng(CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((-strGRBLCommand(i).Y + lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180), CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) - Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I) / 3.14 * 180), CSng((Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J) + Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180))
                            End If
                        End If

                    ElseIf strGRBLCommand(i).I >= 0 And strGRBLCommand(i).J >= 0 Then

                        ' With I = 0 and J >= 0, the start point is straight below the centre, so
                        ' the start angle is 90. This branch also catches I = J = 0, which makes
                        ' the radius zero.
                        If strGRBLCommand(i).I = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 90, CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 180)
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 90, CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180) + 90)
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 90, CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 270)
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(90), CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180))
                            End If
                        Else
                            ' With J = 0 and I > 0, the start point lies straight left of the
                            ' centre, so the start angle is 180.
                            If strGRBLCommand(i).J = 0 Then
                                If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 180, CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 90)
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(180), CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180))
                                ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 180, CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 180)
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), 180, CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180) + 270)
                                End If
                            Else
                                ' With both offsets positive, the start point is down and left of
                                ' the centre. The start angle 90 + Atan(I/J) gives 135 for I = J =
                                ' 10.
                                If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 90), CSng(CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 90))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 90), CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180))
                                ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 90), CSng(CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) + Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 180))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J) / 3.14 * 180 + 90), CSng((Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I) - Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180))
                                End If
                            End If
                        End If
                    End If
                    ' The pen moves to the programmed end point even when no sub-branch drew an
                    ' arc, so later moves still start from the right place.
                    lngX = strGRBLCommand(i).X
                    lngY = strGRBLCommand(i).Y
                Case "G03"
                    lngR = Math.Sqrt(strGRBLCommand(i).I * strGRBLCommand(i).I + strGRBLCommand(i).J * strGRBLCommand(i).J)
                    ' Every G03 sub-branch takes the DrawArc start angle from the end point's
                    ' direction around the centre, not from the start point's. The sweep is the
                    ' signed difference back to the start point's direction, so the drawn curve
                    ' joins the same two points.
                    If strGRBLCommand(i).I < 0 And strGRBLCommand(i).J < 0 Then

                        If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                            ' Example: I = J = -10 puts the start direction at 315. An end offset
                            ' of (13.66, 3.66) gives a start angle of Atan(3.732) → 75 + 270 =
                            ' 345. The sweep is (0.262 - 0.785) / 3.14 * 180 ≈ -30, so the arc
                            ' runs from 345 back to 315.
                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) - Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180))
                        ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                            ' When the end point is up and left of the centre, its direction is
                            ' 180 plus the Atan of the vertical over the horizontal distance.
                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180))
                        ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng(CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180) + 180))
                        ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                            g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng(CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180) + 90))
                        End If
                    ElseIf strGRBLCommand(i).I >= 0 And strGRBLCommand(i).J < 0 Then

                        ' For I = 0, the start lies straight above the centre. These sub-branches
                        ' only divide by the end point's distances from the centre, never by I.
                        If strGRBLCommand(i).I = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng(CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180) + 270))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng(CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180) + 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180) + 90))
                            End If
                        Else
                            ' General case with I > 0 and J < 0. The start-angle terms are the
                            ' same as in the I = 0 sub-branch, and only the sweep adds the start
                            ' point's Atan(-J/I) angle.
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then
                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng(CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180) + 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) - Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng(CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180))
                            End If
                        End If

                    ElseIf strGRBLCommand(i).I < 0 And strGRBLCommand(i).J >= 0 Then

                        ' For J = 0, the start lies straight right of the centre. Again, only the
                        ' end point's distances take part in the angles.
                        If strGRBLCommand(i).J = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180)))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng(CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180) + 270))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180) + 180))
                            End If
                        Else
                            ' General case with I < 0 and J > 0. The start point's Atan(-J/I)
                            ' angle adds to or subtracts from the end point's angle in each sweep.
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) - Math.Atan(-strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng(CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) + Math.Atan(-strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180) + 180))
                            End If
                        End If

                    ElseIf strGRBLCommand(i).I >= 0 And strGRBLCommand(i).J >= 0 Then

                        ' For I = 0 with J >= 0, the start lies straight below the centre. This
                        ' also covers a zero-radius entry.
                        If strGRBLCommand(i).I = 0 Then
                            If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng(CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180) + 90))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180) + 180))
                            ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180)))
                            ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180) + 270))
                            End If
                        Else
                            ' For J = 0 with I > 0, the start lies straight left of the centre.
                            If strGRBLCommand(i).J = 0 Then
                                If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng(CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I))) / 3.14 * 180) + 180))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J))) / 3.14 * 180) + 270))
                                ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng(CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J))) / 3.14 * 180) + 90))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I))) / 3.14 * 180))
                                End If
                            Else
                                ' General case with both offsets positive. The sweep combines the
                                ' end point's angle with Atan(I/J) or Atan(J/I) for the start
                                ' point.
                                If strGRBLCommand(i).X >= lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) / 3.14 * 180 + 270), CSng(CSng((Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180) + 90))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y >= lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) / 3.14 * 180 + 180), CSng(CSng((Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (strGRBLCommand(i).Y - lngY - strGRBLCommand(i).J)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180) + 180))
                                ElseIf strGRBLCommand(i).X > lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (strGRBLCommand(i).X - lngX - strGRBLCommand(i).I)) / 3.14 * 180), CSng((Math.Atan((strGRBLCommand(i).X - lngX - strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) + Math.Atan(strGRBLCommand(i).I / strGRBLCommand(i).J)) / 3.14 * 180))
                                ElseIf strGRBLCommand(i).X < lngX + strGRBLCommand(i).I And strGRBLCommand(i).Y < lngY + strGRBLCommand(i).J Then

                                    g.DrawArc(Pens.Brown, New Rectangle(lngX + strGRBLCommand(i).I - lngR, bitmapWholeBlackActivePicture.Height - (lngY + strGRBLCommand(i).J + lngR), 2 * lngR, 2 * lngR), CSng(Math.Atan((-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I) / (-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J)) / 3.14 * 180 + 90), CSng((Math.Atan((-strGRBLCommand(i).Y + lngY + strGRBLCommand(i).J) / (-strGRBLCommand(i).X + lngX + strGRBLCommand(i).I)) - Math.Atan(strGRBLCommand(i).J / strGRBLCommand(i).I)) / 3.14 * 180))
                                End If
                            End If
                        End If
                    End If
                    ' As with G02, the pen position always moves to the end point after the arc
                    ' branch.
                    lngX = strGRBLCommand(i).X
                    lngY = strGRBLCommand(i).Y
                Case "G90"
                    blnGRBL = True
                Case "G21"
                    blnGraphic = True
                ' Pen down: only later G1 moves depend on this flag. G0 moves and arcs are drawn
                ' either way.
                Case "M03"
                    blnDot = True
                ' Pen up: later G1 moves still update the position but no longer draw a line.
                Case "M05"
                    blnDot = False
            End Select
        Next
    End Function
End Module
