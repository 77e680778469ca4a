''' <summary>
''' Turns a freehand stroke into a coloured line of varying width and paints it onto a bitmap.
''' setpoints first densifies the mouse points into a path with one-pixel steps using twopoints. It
''' then fills one colour and one width per path point for the chosen mode, taking colours either
''' from a start/end gradient or from the palette in colorsequence, which redimcolors resamples.
''' drawline then strokes the path segment by segment with GDI pens built from those arrays, so it
''' must run after setpoints. setcolors replaces the palette, while ColorsSequence only fills a
''' caller's array from decl.colobj.
''' </summary>
Public Class artclasscompon
    ''' <summary>
    ''' Palette of packed RGB integers, used by modes 10 to 19 in setpoints; setcolors replaces it.
    ''' </summary>
    Dim colorsequence() As Integer = {255, 16711680, 65280, 65535, 255, 33023, 16711935, 16776960, 12615808}
    Dim colorsequenceafter() As Integer

    ''' <summary>
    ''' Values -2 to 9 get gradient colours and values 10 to 19 get palette colours, while each
    ''' value k and k+10 share one width profile in setpoints.
    ''' </summary>
    Private Enum spraymodes
        Custom = -2
        Spotsremoval = -1
        constwidmode = 0
        Arrow1mode = 1
        Arrow2mode = 2
        Arrow3mode = 3
        Leafmode = 4
        Bulgingendsmode = 5
        Bulb2mode = 6
        Bulb4mode = 7
        Bulb8mode = 8
        Bulb16mode = 9
        mconstwidmode = 10
        marrow1mode = 11
        marrow2mode = 12
        mArrow3mode = 13
        mLeafmode = 14
        mBulgingendsmode = 15
        mbulb2mode = 16
        mbulb4mode = 17
        mbulb8mode = 18
        mbulb16mode = 19
    End Enum

    ''' <summary>
    ''' Copies every entry into a newly sized palette, so later writes to the caller's array do not
    ''' reach it.
    ''' </summary>
    Public Sub setcolors(ByRef inputcolors() As Integer)
        Dim i, j As Integer
        i = UBound(inputcolors)
        ReDim colorsequence(i)
        For j = 0 To i
            colorsequence(j) = inputcolors(j)
        Next
    End Sub

    Const numbercolordisplay As Integer = 48
    ''' <summary>
    ''' Results come back through the ByRef arrays: shortlines is the densified path, and
    ''' colorsequenceafter and widthsequence each hold one entry per path point; this
    ''' colorsequenceafter parameter hides the field of the same name.
    ''' </summary>
    Public Sub setpoints(ByRef mousepoints() As Point, ByRef shortlines() As Point, ByRef colorsequenceafter() As Integer, ByRef widthsequence() As Integer, ByVal widthandcolormode As Integer, ByVal widthstart As Integer, ByVal widthend As Integer, ByVal colorstart As Color, ByVal colorend As Color, ByVal colorshift As Integer)
        Dim cc As Double
        Dim g As Integer
        Dim k As Integer
        Dim widthdifference As Double
        Dim vkrasnoi9 As Double
        Dim deltakrasnoi9 As Double
        Dim vzeleni9 As Double
        Dim deltazeleni9 As Double
        Dim vgolubioi9 As Double
        Dim deltagolubioi9 As Double
        Dim bpointslength As Integer
        Dim colorsequencereduced(0) As Integer
        ReDim shortlines(0)
        ' Seeds the path with the first mouse point, because twopoints always continues from the
        ' last element already in shortlines.
        shortlines(0) = mousepoints(0)
        Dim bigcounter As Integer
        Dim krasnyi As Double
        Dim zeleni As Double
        Dim goluboi As Double
        Dim i As Integer
        Dim j As Integer
        Dim p As Integer
        Dim amountbrpointsused, numbercolortousepresent As Integer
        For i = 0 To UBound(mousepoints) - 1
            ' Equal neighbours are skipped so the path gets no repeated points.
            If (mousepoints(i) <> mousepoints(i + 1)) Then twopoints(shortlines, mousepoints(i).X, mousepoints(i).Y, mousepoints(i + 1).X, mousepoints(i + 1).Y)
        Next
        bpointslength = UBound(shortlines)
        ' Paths with fewer than four points leave before the colour and width arrays are resized,
        ' so those keep what the caller passed while shortlines is already rebuilt.
        If bpointslength < 3 Then Exit Sub
        ReDim colorsequenceafter(bpointslength)
        ReDim widthsequence(bpointslength)

        ' A mode outside both lists leaves g at 0 and takes the gradient path.
        Select Case widthandcolormode
            Case spraymodes.Custom, spraymodes.Spotsremoval, spraymodes.constwidmode, spraymodes.Arrow1mode, spraymodes.Arrow2mode, spraymodes.Arrow3mode, spraymodes.Leafmode, spraymodes.Bulgingendsmode, spraymodes.Bulb2mode, spraymodes.Bulb4mode, spraymodes.Bulb8mode, spraymodes.Bulb16mode
                g = 0
            Case spraymodes.mconstwidmode, spraymodes.marrow1mode, spraymodes.marrow2mode, spraymodes.mArrow3mode, spraymodes.mLeafmode, spraymodes.mBulgingendsmode, spraymodes.mbulb2mode, spraymodes.mbulb4mode, spraymodes.mbulb8mode, spraymodes.mbulb16mode
                g = 1
        End Select

        If g = 0 Then
            cc = colorstart.R : vkrasnoi9 = colorend.R
            deltakrasnoi9 = vkrasnoi9 - cc
            ' Per-point step of each channel. For example, red going from 0 to 255 over
            ' bpointslength 100 gives 2.55, and point 50 gets CInt(127.5), which rounds half to
            ' even and gives 128.
            krasnyi = deltakrasnoi9 / bpointslength
            cc = colorstart.G : vzeleni9 = colorend.G
            deltazeleni9 = vzeleni9 - cc
            zeleni = deltazeleni9 / bpointslength
            cc = colorstart.B : vgolubioi9 = colorend.B
            deltagolubioi9 = vgolubioi9 - cc
            goluboi = deltagolubioi9 / bpointslength

            ' Custom and Spotsremoval match neither case, so their colours stay 0 from the ReDim.
            Select Case widthandcolormode
                Case spraymodes.constwidmode, spraymodes.Arrow1mode, spraymodes.Arrow2mode, spraymodes.Arrow3mode, spraymodes.Bulb2mode, spraymodes.Bulb8mode, spraymodes.Bulb16mode
                    For i = 0 To bpointslength
                        ' A linear blend with colorstart at index 0 and colorend at the last
                        ' index; the values stay between the two ends, so no clamping is needed
                        ' here.
                        k = CInt(colorstart.R + i * krasnyi)
                        p = CInt(colorstart.G + i * zeleni)
                        j = CInt(colorstart.B + i * goluboi)
                        colorsequenceafter(i) = RGB(k, p, j)
                    Next
                Case spraymodes.Leafmode, spraymodes.Bulgingendsmode, spraymodes.Bulb4mode
                    ' For example, bpointslength 5 gives 3 and bpointslength 4 gives 2, so the two
                    ' halves meet in the middle.
                    If (bpointslength Mod 2) = 1 Then
                        amountbrpointsused = bpointslength \ 2 + 1
                    Else
                        amountbrpointsused = bpointslength \ 2
                    End If
                    ' Each pass colours one index from each end with a doubled step, so the ramp
                    ' reaches colorend near the middle. The clamps matter because 2*i can pass
                    ' bpointslength; with bpointslength 5 and i=3, the formula goes 6/5 of the
                    ' way.
                    For i = 0 To amountbrpointsused
                        k = CInt(colorstart.R + 2 * i * krasnyi)
                        If (k < 0) Then k = 0
                        If (k > 255) Then k = 255
                        p = CInt(colorstart.G + 2 * i * zeleni)
                        If (p < 0) Then p = 0
                        If (p > 255) Then p = 255
                        j = CInt(colorstart.B + 2 * i * goluboi)
                        If (j < 0) Then j = 0
                        If (j > 255) Then j = 255
                        colorsequenceafter(i) = RGB(k, p, j)
                        colorsequenceafter(bpointslength - i) = colorsequenceafter(i)
                    Next
            End Select
        Else
            numbercolortousepresent = bpointslength + 1
            ' The palette is stretched or averaged to exactly one colour per path point.
            redimcolors(colorsequenceafter, numbercolortousepresent, colorsequence)
        End If

        If colorshift > 100 Then colorshift = 100
        If colorshift < 100 Then
            ' For example, 100 points with colorshift 25 keep 25 colours, and the loop below
            ' repeats them four times along the stroke.
            numbercolortousepresent = (bpointslength + 1) * colorshift / 100
            redimcolors(colorsequencereduced, numbercolortousepresent, colorsequenceafter)
            ' redimcolors already returns a single entry for counts below 1; this clamp keeps the
            ' Mod below from dividing by zero.
            If numbercolortousepresent < 1 Then numbercolortousepresent = 1
            For i = 0 To bpointslength
                p = i Mod numbercolortousepresent
                colorsequenceafter(i) = colorsequencereduced(p)
            Next
        End If

        ' The width difference is negative in the Else branch.
        widthdifference = widthstart - widthend
        ' For every mode, width index 0 and index bpointslength hold the ends of the profile, with
        ' the sine-based shapes peaking or dipping at the middle.
        For i = 0 To bpointslength
            If widthstart >= widthend Then
                Select Case widthandcolormode
                    Case spraymodes.Spotsremoval, spraymodes.Custom, spraymodes.constwidmode, spraymodes.mconstwidmode
                        cc = widthstart
                    Case spraymodes.Arrow1mode, spraymodes.marrow1mode
                        ' For example, widthstart 10, widthend 2 and bpointslength 4 give i=2: 1 -
                        ' sin(pi/4) = 0.293, times 8 is 2.34, which rounds to 2, so the width is
                        ' 4. The result falls from 10 at i=0 to 2 at the end.
                        cc = widthend + CInt(widthdifference * (1 - Math.Sin(Math.PI * i / (2 * bpointslength))))
                    Case spraymodes.Arrow2mode, spraymodes.marrow2mode
                        cc = CInt(widthstart - i * widthdifference / bpointslength)
                    Case spraymodes.Arrow3mode, spraymodes.mArrow3mode
                        cc = widthend + CInt(widthdifference * (Math.Sin(Math.PI * i / (2 * bpointslength))))
                    Case spraymodes.Leafmode, spraymodes.mLeafmode
                        ' Thin ends at widthend and the widest point widthstart at the middle.
                        ' With the numbers above, i=1 gives 2 + CInt(5.66) = 8 and i=2 gives 10.
                        cc = widthend + CInt(widthdifference * (Math.Sin(Math.PI * i / (bpointslength))))
                    Case spraymodes.Bulgingendsmode, spraymodes.mBulgingendsmode
                        cc = widthend + CInt(widthdifference * (1 - Math.Sin(Math.PI * i / (bpointslength))))
                    Case spraymodes.Bulb2mode, spraymodes.mbulb2mode
                        ' The Bulb modes run the sine through 1, 2, 4 or 8 full periods across the
                        ' stroke, so widths swing between widthend - widthdifference and widthend
                        ' + widthdifference.
                        cc = widthend + CInt(widthdifference * (Math.Sin(2 * Math.PI * i / (bpointslength))))
                    Case spraymodes.Bulb4mode, spraymodes.mbulb4mode
                        cc = widthend + CInt(widthdifference * (Math.Sin(4 * Math.PI * i / (bpointslength))))

                    Case spraymodes.Bulb8mode, spraymodes.mbulb8mode
                        cc = widthend + CInt(widthdifference * (Math.Sin(8 * Math.PI * i / (bpointslength))))

                    Case spraymodes.Bulb16mode, spraymodes.mbulb16mode
                        cc = widthend + CInt(widthdifference * (Math.Sin(16 * Math.PI * i / (bpointslength))))

                End Select
                ' Arrow2mode and marrow2mode profiles are stored back to front.
                If widthandcolormode = spraymodes.Arrow2mode Or widthandcolormode = spraymodes.marrow2mode Then
                    widthsequence(bpointslength - i) = CInt(cc)
                Else
                    widthsequence(i) = CInt(cc)
                End If

            Else
                Select Case widthandcolormode
                    Case spraymodes.Spotsremoval, spraymodes.Custom, spraymodes.constwidmode, spraymodes.mconstwidmode
                        cc = widthstart
                    Case spraymodes.Arrow1mode, spraymodes.marrow1mode
                        ' With widthdifference negative, Arrow1 starts at the larger widthend and
                        ' falls to widthstart, so in both branches it tapers from the larger width
                        ' to the smaller one.
                        cc = widthend + CInt(widthdifference * (Math.Sin(Math.PI * i / (2 * bpointslength))))
                    Case spraymodes.Arrow2mode, spraymodes.marrow2mode
                        cc = CInt(widthend + i * widthdifference / bpointslength)
                    Case spraymodes.Arrow3mode, spraymodes.mArrow3mode
                        cc = widthend + CInt(widthdifference * (1 - Math.Sin(Math.PI * i / (2 * bpointslength))))
                    Case spraymodes.Leafmode, spraymodes.mLeafmode
                        ' The ends get the smaller widthstart and the middle gets widthend, so
                        ' Leaf again peaks at the larger width and Bulgingends below dips to the
                        ' smaller one.
                        cc = widthstart + CInt((widthend - widthstart) * (Math.Sin(Math.PI * i / (bpointslength))))
                    Case spraymodes.Bulgingendsmode, spraymodes.mBulgingendsmode
                        cc = widthstart + CInt((widthend - widthstart) * (1 - Math.Sin(Math.PI * i / (bpointslength))))
                    Case spraymodes.Bulb2mode, spraymodes.mbulb2mode
                        cc = widthstart + CInt((widthend - widthstart) * (Math.Sin(2 * Math.PI * i / (bpointslength))))

                    Case spraymodes.Bulb4mode, spraymodes.mbulb4mode
                        cc = widthstart + CInt((widthend - widthstart) * (Math.Sin(4 * Math.PI * i / (bpointslength))))

                    Case spraymodes.Bulb8mode, spraymodes.mbulb8mode
                        cc = widthstart + CInt((widthend - widthstart) * (Math.Sin(8 * Math.PI * i / (bpointslength))))

                    Case spraymodes.Bulb16mode, spraymodes.mbulb16mode
                        cc = widthstart + CInt((widthend - widthstart) * (Math.Sin(16 * Math.PI * i / (bpointslength))))

                End Select
                ' Only the Arrow1 and Arrow2 modes are stored front to back in this branch.
                If widthandcolormode = spraymodes.Arrow1mode Or widthandcolormode = spraymodes.Arrow2mode Or widthandcolormode = spraymodes.marrow1mode Or widthandcolormode = spraymodes.marrow2mode Then
                    widthsequence(i) = CInt(cc)
                Else
                    widthsequence(bpointslength - i) = CInt(cc)
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Appends the points from (X1,Y1), not included, to (X2,Y2), included, onto shortlines, and
    ''' expects the last element to already be (X1,Y1).
    ''' </summary>
    Private Sub twopoints(ByRef shortlines() As Point, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Dim incrementX As Single
        Dim incrementY As Single
        Dim q, un As Integer
        Dim maxx, m As Integer
        Dim spacebetw As Integer
        un = UBound(shortlines) : maxx = un
        ' Points at most one pixel apart on both axes are neighbours, and only the end point is
        ' appended.
        If (Math.Abs(X1 - X2) > 1) Or (Math.Abs(Y1 - Y2) > 1) Then
            ' Steps along the longer axis so that axis advances exactly one pixel per point.
            If Math.Abs(X1 - X2) > Math.Abs(Y1 - Y2) Then spacebetw = Math.Abs(X2 - X1) Else spacebetw = Math.Abs(Y2 - Y1)
            incrementX = CSng((X2 - X1) / spacebetw)
            incrementY = CSng((Y2 - Y1) / spacebetw)
            ReDim Preserve shortlines(maxx + spacebetw)
            For m = 1 To spacebetw - 1
                q = un + m
                ' Rounding is half to even. For example, (0,0) to (4,2) steps Y by 0.5 and gives
                ' (1,0), (2,1), (3,2), (4,2).
                shortlines(q).X = CInt(X1 + m * incrementX)
                shortlines(q).Y = CInt(Y1 + m * incrementY)
            Next
            maxx = maxx + spacebetw
            shortlines(maxx).X = X2 : shortlines(maxx).Y = Y2
        Else
            maxx = maxx + 1
            ReDim Preserve shortlines(maxx)
            shortlines(maxx).X = X2 : shortlines(maxx).Y = Y2
        End If
    End Sub

    ''' <summary>
    ''' Resamples colors into exactly amountbrpoints entries of reco, by repeating colours when
    ''' there are too few and averaging blocks when there are too many.
    ''' </summary>
    Private Sub redimcolors(ByRef reco() As Integer, ByVal amountbrpoints As Integer, ByRef colors() As Integer)
        ' A count below 1 yields just the first colour.
        If (amountbrpoints < 1) Then
            ReDim reco(0)
            reco(0) = colors(0)
            Exit Sub
        End If
        Dim ll As Single
        Dim ll1 As Single
        Dim pointsnumber As Integer
        Dim kp, sp, zp As Integer
        Dim wfil As Integer
        Dim maxcolors As Integer
        maxcolors = UBound(colors) + 1
        Dim counter1, counter2, counter3, counter4 As Integer
        Dim fsum, fcounter As Integer
        Dim ssum, scounter As Integer
        Dim zsum, zcounter As Integer
        Dim f As Single
        Dim sti As Integer
        If (maxcolors < amountbrpoints) Then
            ' For example, 9 colours over 20 points gives f about 2.22; the run ends round to 2,
            ' 4, 7, 9 and so on, and each colour fills the slots up to its rounded end.
            f = amountbrpoints / maxcolors
            ReDim reco(amountbrpoints - 1)
            counter3 = 1
            For counter4 = 1 To maxcolors - 1
                pointsnumber = f * counter4
                For counter2 = counter3 To pointsnumber
                    reco(counter2 - 1) = colors(counter4 - 1)
                Next
                counter3 = pointsnumber + 1
            Next
            ' The last colour fills everything after the final rounded end; with a single colour
            ' the loop above never runs and it fills all slots.
            counter3 = pointsnumber + 1 : pointsnumber = amountbrpoints
            For counter2 = counter3 To pointsnumber
                reco(counter2 - 1) = colors(maxcolors - 1)
            Next
        ElseIf (maxcolors > amountbrpoints) Then
            ' For example, 9 colours into 4 gives f = 2.25; the block ends round to 2, 4 (half to
            ' even) and 7, so the outputs average colours 1-2, 3-4, 5-7 and 8-9.
            f = maxcolors / amountbrpoints
            ReDim reco(amountbrpoints - 1)
            counter3 = 1
            For counter4 = 1 To amountbrpoints - 1
                pointsnumber = f * counter4
                ll = pointsnumber - counter3 + 1
                fsum = 0 : ssum = 0 : zsum = 0
                For counter2 = counter3 To pointsnumber
                    sti = colors(counter2 - 1)
                    ' The low, middle and high bytes match the argument order of RGB, so the
                    ' averaged colour keeps its channel order.
                    fsum = fsum + (sti And 255)
                    ssum = ssum + (sti And 65280) \ 256
                    zsum = zsum + (sti And 16711680) \ 65536
                Next
                kp = CInt(fsum / ll) : sp = CInt(ssum / ll) : zp = CInt(zsum / ll)
                reco(counter4 - 1) = RGB(kp, sp, zp)
                counter3 = pointsnumber + 1
            Next
            ' The last block runs to the final colour; when amountbrpoints is 1 the loop above is
            ' skipped and this block averages all colours.
            counter3 = pointsnumber + 1 : pointsnumber = maxcolors
            ll = pointsnumber - counter3 + 1
            fsum = 0 : ssum = 0 : zsum = 0
            For counter2 = counter3 To pointsnumber
                sti = colors(counter2 - 1)
                fsum = fsum + (sti And 255)
                ssum = ssum + (sti And 65280) \ 256
                zsum = zsum + (sti And 16711680) \ 65536
            Next
            kp = CInt(fsum / ll) : sp = CInt(ssum / ll) : zp = CInt(zsum / ll)
            reco(amountbrpoints - 1) = RGB(kp, sp, zp)
        Else
            ' Equal counts copy the colours unchanged.
            wfil = UBound(colors)
            ReDim reco(wfil)
            For counter4 = 0 To wfil
                reco(counter4) = colors(counter4)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Segment n, from point n to point n+1, uses colour n and width n, so colorsequence needs at
    ''' least as many entries as there are segments.
    ''' </summary>
    Public Sub drawline(ByRef bmcurrent As System.Drawing.Bitmap, ByRef shortlines() As Point, ByRef colorsequence() As Integer, ByRef widthsequence() As Integer, ByVal transparentcolor As Integer)
        Dim x1, y1, color1, rterr, grA1 As Integer
        Dim gr As System.Drawing.Graphics
        Dim hDCt As IntPtr
        Dim n, wid, oldobject As Integer
        Dim unbl, unwid, k As Integer
        Dim hpen As Integer
        Dim penstyle As Integer = 0
        unbl = UBound(shortlines)
        unwid = UBound(widthsequence)
        wid = widthsequence(unwid)

        gr = System.Drawing.Graphics.FromImage(bmcurrent)
        hDCt = gr.GetHdc
        ' A short width array is padded with its last width, and because it is passed ByRef the
        ' caller's array grows too.
        If unwid < unbl Then
            ReDim Preserve widthsequence(unbl)
            For n = unwid + 1 To unbl
                widthsequence(n) = wid
            Next
        End If
        ' Sets the GDI current position; each LineTo or MoveToEx below advances it to the next
        ' point.
        rterr = MoveToEx(hDCt.ToInt32, shortlines(0).X, shortlines(0).Y, IntPtr.Zero)
        For n = 0 To unbl - 1
            wid = widthsequence(n)

            x1 = shortlines(n + 1).X : y1 = shortlines(n + 1).Y
            ' A negative transparentcolor draws every segment; otherwise segments in that colour
            ' are skipped by moving without drawing.
            If (transparentcolor < 0) Or (transparentcolor <> colorsequence(n)) Then
                color1 = colorsequence(n)
                ' Pen style 0 is solid, and a new pen is made for each segment because width and
                ' colour can change at every point.
                hpen = CreatePen(penstyle, wid, color1)
                oldobject = SelectObject(hDCt.ToInt32, hpen)
                rterr = LineTo(hDCt.ToInt32, x1, y1)
                ' The previous object is selected back first because GDI cannot delete a pen that
                ' is still selected; SelectObject returns the pen just used so it can be deleted.
                hpen = SelectObject(hDCt.ToInt32, oldobject)
                rterr = DeleteObject(hpen)
            Else
                rterr = MoveToEx(hDCt.ToInt32, x1, y1, IntPtr.Zero)
            End If
        Next
        ' The device context is released before Dispose, since the Graphics cannot be used or
        ' freed while its HDC is held.
        gr.ReleaseHdc(hDCt)
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Copies numberofcolors entries of decl.colobj.coli into a new array; a count of 0 leaves the
    ''' array empty.
    ''' </summary>
    Public Sub ColorsSequence(ByRef colorssequence() As Integer)
        Dim t, k As Integer
        k = decl.colobj.numberofcolors - 1
        ReDim colorssequence(k)
        For t = 0 To k
            colorssequence(t) = decl.colobj.coli(t)
        Next t
    End Sub

End Class
