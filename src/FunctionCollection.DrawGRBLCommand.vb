' Renders one parsed G-code command onto the shared preview bitmap bitmapWholeBlackActivePicture
' as GDI+ line or arc strokes. The caller supplies the command, the laser state and, optionally,
' the tool position before the move. Coordinates are multiplied by Xscale and yscale into pixels,
' and Y is flipped against the bitmap height so machine Y grows upward in the picture. G0 and G1
' become straight lines, while G02 and G03 arcs are turned into a bounding square plus a start
' angle and sweep for Graphics.DrawArc, picked by the quadrants the start and end points lie in
' around the arc centre. Nothing carries over between calls: position, laser and mode flags are
' locals, so a caller drawing a whole program must pass the previous end point and laser state
' into every call.
Partial Module FunctionCollection

    Function DrawGRBLImage(ByVal x As Data.strNCCommand, ByVal l As Boolean, Optional ByVal y As Single = -10, Optional ByVal j As Single = -10)
        Dim absoluteMode As Boolean
        Dim laserOn As Boolean
        laserOn = l
        Dim metricMode As Boolean
        ' Start point of the move in pixel units, before the Y flip; it stays 0 on any axis whose
        ' start was not supplied.
        Dim currentX As Single
        Dim currentY As Single
        ' Length of the (I, J) offset from the start point to the arc centre, in pixels; for
        ' example I = -4, J = -3 gives 5.
        Dim radius As Single
        ' The start is scaled here by the same factors later applied to the command, so start, end
        ' and centre all share one pixel space before any comparison.
        If Not y = -10 Then
            currentY = y * yscale
        End If
        If Not j = -10 Then
            currentX = j * Xscale
        End If
        Dim g As Graphics
        ' Draws straight onto the shared bitmap, so each call adds strokes to whatever earlier
        ' calls left there; the Graphics object is released at the end of the function.
        g = Graphics.FromImage(bitmapWholeBlackActivePicture)
        x.X = x.X * Xscale
        x.Y = x.Y * yscale
        x.I = x.I * Xscale
        x.J = x.J * yscale
        ' Trim already removes leading blanks, so the command is compared with surrounding spaces
        ' stripped. Only these exact spellings match: G0 and G1 for lines, G02 and G03 for arcs,
        ' plus the four mode words; any other text, such as G00 or G2, falls through and draws
        ' nothing.
        Select Case LTrim(Trim(x.strCommand))
            Case "G0"
                ' Rapid moves are drawn whatever the laser state, so travel paths appear in the
                ' preview. Each Y is subtracted from the bitmap height because bitmap rows grow
                ' downward: with Height 100, machine Y 30 is drawn on row 70. Pens.OrangeRed is a
                ' shared system pen and is not disposed here.
                g.DrawLine(Pens.OrangeRed, currentX, bitmapWholeBlackActivePicture.Height - currentY, x.X, bitmapWholeBlackActivePicture.Height - x.Y)
                currentX = x.X
                currentY = x.Y
            Case "G1"
                ' Cutting moves leave a stroke only while the laser flag is on; with it off the
                ' position still advances below.
                If laserOn = True Then
                    g.DrawLine(Pens.OrangeRed, currentX, bitmapWholeBlackActivePicture.Height - currentY, x.X, bitmapWholeBlackActivePicture.Height - x.Y)
                End If
                currentX = x.X
                currentY = x.Y
            Case "G02"
                ' Radius comes only from the offset, so the end point is assumed to lie on the
                ' same circle; the end only chooses the sweep.
                radius = Math.Sqrt(x.I * x.I + x.J * x.J)
                ' Start lies up and to the right of the centre, screen angles 270 to 360, so its
                ' start angle is 270 plus atan(I/J). Radians become degrees by dividing by 3.14,
                ' so atan(1) = 0.7854 gives 45.02 degrees rather than exactly 45.
                If x.I < 0 And x.J < 0 Then
                    ' End in the upper-right quadrant. Example with scale 1 and Height 100: start
                    ' (10, 10), I = -4, J = -3, end (11, 7). Centre (6, 7), radius 5, box left 1,
                    ' top 100 - 12 = 88, size 10. Start angle atan(1.333) = 53.16 + 270 = 323.16;
                    ' sweep (atan(0.75) - atan(0/5)) = 36.89 degrees, ending near 360, the point
                    ' right of the centre.
                    If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                        ' New Rectangle takes integers, so the Single box edges are rounded by
                        ' implicit conversion; a left edge of 2.757 becomes 3, which can shift a
                        ' small arc by up to half a pixel.
                        g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 270), CSng((Math.Atan(x.J / x.I) - Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I))) / 3.14 * 180))
                    ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                        ' End in the upper-left quadrant: going clockwise from the start's machine
                        ' angle a down through the bottom to the end at 180 - b needs a + 180 + b
                        ' degrees, which is why 180 is added to the two Atan terms.
                        g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 270), CSng(CSng((Math.Atan(x.J / x.I) + Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I))) / 3.14 * 180) + 180))
                    ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                        ' End below-right: the sweep is the start's angle above the horizontal
                        ' plus the end's angle below it, with no quarter-turn constant.
                        g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 270), CSng((Math.Atan(x.J / x.I) + Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I))) / 3.14 * 180))
                    ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                        ' End below-left: the second Atan measures the end's angle from the
                        ' downward vertical, so one quarter turn (90) is added to reach it.
                        g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 270), CSng(CSng((Math.Atan(x.J / x.I) + Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J))) / 3.14 * 180) + 90))
                    End If
                ElseIf x.I >= 0 And x.J < 0 Then
                    ' I = 0 puts the start straight above the centre, screen angle 270, so a fixed
                    ' 270 replaces atan(I/J).
                    If x.I = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            ' From straight up, clockwise to an end in the upper-right quadrant,
                            ' the sweep is the end's angle from the vertical, atan(dx/dy). Single
                            ' division by zero yields infinity rather than an error, so an end
                            ' straight right of the centre gives atan = pi/2, about 90.06 degrees.
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(270), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            ' Each later inner case adds the quarter turns already passed before
                            ' entering the end's quadrant: 270, 90 and 180 here.
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 270, CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 270)
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 270, CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 90)
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 270, CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 180)
                        End If
                    Else
                        ' Start lies up and to the left of the centre, so its screen angle is 180
                        ' plus atan(-J/I), between 180 and 270.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180 + 180), CSng((Math.Atan(-x.I / x.J) + Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J))) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180 + 180), CSng((Math.Atan(-x.I / x.J) - Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J))) / 3.14 * 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            ' End below-right after starting upper-left: the clockwise path
                            ' crosses the right side, adding 90 to the two in-quadrant angles.
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180 + 180), CSng(CSng((Math.Atan(-x.I / x.J) + Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I))) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180 + 180), CSng(CSng((Math.Atan(-x.I / x.J) + Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J))) / 3.14 * 180) + 180))
                        End If
                    End If
                ElseIf x.I < 0 And x.J >= 0 Then
                    ' J = 0 puts the start straight to the right of the centre, screen angle 0, so
                    ' every sweep here is measured from the +X axis.
                    If x.J = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 0, CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 270)
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 0, CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 180)
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            ' End below-right of the centre: starting from 0, the sweep is simply
                            ' the end's angle below the horizontal.
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(0), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 0, CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 90)
                        End If
                    Else
                        ' Start lies down and to the right of the centre, screen angles 0 to 90,
                        ' so its start angle is atan(-J/I) with no offset.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180), CSng(CSng((Math.Atan(-x.I / x.J) + Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J))) / 3.14 * 180) + 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180), CSng(CSng((Math.Atan(-x.I / x.J) + Math.Atan((-x.Y + currentY - x.J) / (-x.X + currentX + x.I))) / 3.14 * 180) + 90))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            ' Here the end's term is subtracted because the end is reached before
                            ' the clockwise path leaves the start's quadrant.
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180), CSng((Math.Atan(-x.I / x.J) - Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J))) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(-x.J / x.I) / 3.14 * 180), CSng((Math.Atan(-x.I / x.J) + Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J))) / 3.14 * 180))
                        End If
                    End If
                ElseIf x.I >= 0 And x.J >= 0 Then
                    ' I = 0 with J >= 0 puts the start straight below the centre, screen angle 90.
                    ' When J is also 0 this branch is taken with radius 0.
                    If x.I = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 90, CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 180)
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 90, CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 90)
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 90, CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 270)
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(90), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180))
                        End If
                    ElseIf x.J = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 180, CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 90)
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(180), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 180, CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 180)
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), 180, CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 270)
                        End If
                    Else
                        ' Start lies down and to the left of the centre, so its screen angle is 90
                        ' plus atan(I/J), between 90 and 180.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 90), CSng(CSng((Math.Atan(x.J / x.I) + Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J))) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 90), CSng((Math.Atan(x.J / x.I) + Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I))) / 3.14 * 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 90), CSng(CSng((Math.Atan(x.J / x.I) + Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I))) / 3.14 * 180) + 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Brown, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan(x.I / x.J) / 3.14 * 180 + 90), CSng((Math.Atan(x.J / x.I) - Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I))) / 3.14 * 180))
                        End If
                    End If
                End If
                ' Arcs are drawn whether or not the laser flag is set; only G1 consults it.
                currentX = x.X
                currentY = x.Y
            ' Counter-clockwise arc. GDI+ only sweeps clockwise on screen, so each branch starts
            ' at the end point's screen angle and sweeps clockwise back to the start, tracing the
            ' same arc in reverse. The outer tests still pick the start's quadrant and the inner
            ' tests the end's, but every start angle here is computed from the end's offset from
            ' the centre. The black pen keeps these arcs apart from the brown clockwise ones.
            Case "G03"
                radius = Math.Sqrt(x.I * x.I + x.J * x.J)
                If x.I < 0 And x.J < 0 Then
                    If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                        ' Example: start (10, 10), I = -4, J = -3, end (9, 11), so the end is (3,
                        ' 4) from centre (6, 7). Start angle 270 + atan(3/4) = 306.89, the end's
                        ' screen angle; sweep atan(4/3) - atan(0.75) = 16.27 degrees, landing at
                        ' 323.16, the start point's screen angle.
                        g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng((Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) - Math.Atan(x.J / x.I)) / 3.14 * 180))
                    ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                        ' End upper-left: the start angle is 180 plus the end's angle above the
                        ' horizontal, and the sweep adds atan(I/J) for the start's share of its
                        ' quadrant.
                        g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng((Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) + Math.Atan(x.I / x.J)) / 3.14 * 180))
                    ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                        g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(CSng((Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) + Math.Atan(x.I / x.J)) / 3.14 * 180) + 180))
                    ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                        g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(CSng((Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) + Math.Atan(x.I / x.J)) / 3.14 * 180) + 90))
                    End If
                ElseIf x.I >= 0 And x.J < 0 Then
                    ' I = 0 puts the start straight above the centre, machine angle 90, so there
                    ' is no Atan(J/I) term and the start's fixed angle is folded into the
                    ' quarter-turn constant.
                    If x.I = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            ' Going counter-clockwise from 90 to an end at angle t in the
                            ' upper-right quadrant passes through the other three quadrants, so
                            ' the sweep is 270 + t.
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(CSng(Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 270))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) / 3.14 * 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(CSng(Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 90))
                        End If
                    Else
                        ' The start's in-quadrant angle atan(-J/I) is added to the end's angle,
                        ' plus 180 for the two quadrants in between.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(CSng((Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) + Math.Atan(-x.J / x.I)) / 3.14 * 180) + 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng((Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) - Math.Atan(-x.I / x.J)) / 3.14 * 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(CSng((Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) + Math.Atan(-x.J / x.I)) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng((Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) + Math.Atan(-x.J / x.I)) / 3.14 * 180))
                        End If
                    End If
                ElseIf x.I < 0 And x.J >= 0 Then
                    ' J = 0 puts the start straight right of the centre at machine angle 0, so the
                    ' counter-clockwise sweep to an upper-right end is just the end's angle.
                    If x.J = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(CSng(Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 90))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(CSng(Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 270))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 180))
                        End If
                    Else
                        ' Start lies below-right of the centre; the end's angle and the start's
                        ' angle below the horizontal add up to the counter-clockwise sweep.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng((Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) + Math.Atan(-x.J / x.I)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(CSng((Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) + Math.Atan(-x.J / x.I)) / 3.14 * 180) + 90))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            ' Here the start's term is subtracted because the end is reached
                            ' before the path leaves the start's quadrant.
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng((Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) - Math.Atan(-x.I / x.J)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(CSng((Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) + Math.Atan(-x.J / x.I)) / 3.14 * 180) + 180))
                        End If
                    End If
                ElseIf x.I >= 0 And x.J >= 0 Then
                    ' I = 0 with J >= 0 puts the start straight below the centre, machine angle
                    ' 270, so an upper-right end at angle t needs a sweep of 90 + t.
                    If x.I = 0 Then
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(CSng(Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(CSng(Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(CSng(Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) / 3.14 * 180) + 270))
                        End If
                    ElseIf x.J = 0 Then
                        ' J = 0 with I > 0 puts the start straight left of the centre, machine
                        ' angle 180, so an upper-right end at angle t needs 180 + t.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(CSng(Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) / 3.14 * 180) + 180))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(CSng(Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) / 3.14 * 180) + 270))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng(CSng(Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng(Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) / 3.14 * 180))
                        End If
                    Else
                        ' Start lies below-left of the centre. atan(I/J) equals 90 minus the
                        ' start's angle inside its quadrant, which is why it is added together
                        ' with 90 instead of being subtracted.
                        If x.X >= currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.X - currentX - x.I) / (x.Y - currentY - x.J)) / 3.14 * 180 + 270), CSng(CSng((Math.Atan((x.Y - currentY - x.J) / (x.X - currentX - x.I)) + Math.Atan(x.I / x.J)) / 3.14 * 180) + 90))
                        ElseIf x.X < currentX + x.I And x.Y >= currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((x.Y - currentY - x.J) / (-x.X + currentX + x.I)) / 3.14 * 180 + 180), CSng(CSng((Math.Atan((-x.X + currentX + x.I) / (x.Y - currentY - x.J)) + Math.Atan(x.I / x.J)) / 3.14 * 180) + 180))
                        ElseIf x.X > currentX + x.I And x.Y < currentY + x.J Then
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.Y + currentY + x.J) / (x.X - currentX - x.I)) / 3.14 * 180), CSng((Math.Atan((x.X - currentX - x.I) / (-x.Y + currentY + x.J)) + Math.Atan(x.I / x.J)) / 3.14 * 180))
                        ElseIf x.X < currentX + x.I And x.Y < currentY + x.J Then
                            ' End below-left, like the start: the sweep is the difference of the
                            ' two in-quadrant angles, with no quarter turns.
                            g.DrawArc(Pens.Black, New Rectangle(currentX + x.I - radius, bitmapWholeBlackActivePicture.Height - (currentY + x.J + radius), 2 * radius, 2 * radius), CSng(Math.Atan((-x.X + currentX + x.I) / (-x.Y + currentY + x.J)) / 3.14 * 180 + 90), CSng((Math.Atan((-x.Y + currentY + x.J) / (-x.X + currentX + x.I)) - Math.Atan(x.J / x.I)) / 3.14 * 180))
                        End If
                    End If
                End If
                ' The arc's end becomes the local position, the value a caller would pass as the
                ' next call's start.
                currentX = x.X
                currentY = x.Y
            ' G90, G21, M03 and M05 draw nothing; each case only sets its own local flag for the
            ' rest of this call.
            Case "G90"
                absoluteMode = True
            Case "G21"
                metricMode = True
            Case "M03"
                laserOn = True
            Case "M05"
                laserOn = False
        End Select
        ' Releases the Graphics on the bitmap; the strokes drawn above remain in the bitmap after
        ' disposal.
        g.Dispose()
    End Function

End Module
