Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Palette of packed colors with red in the low byte, green in the second and blue in the third,
''' the layout the RGB function produces, so &amp;HFF is red and &amp;HFF0000 is blue.
''' </summary>
Friend Class colorcl
	' Last change 05.09.00
	Private Const RMask As Integer = &HFF
	Private Const GMask As Integer = &HFF00
	Private Const BMask As Integer = &HFF0000
	''' <summary>
	''' Scratch fields shared by the methods below. NumberStrCol writes r, G and b, and colorgrad
	''' keeps HLS results in h, s and l, so calls on one instance must not overlap.
	''' </summary>
	Private s, h, l As Single
	Dim B2, R2, G1, b As Integer
	Dim r, G As Integer
	Dim R1 As Integer
	Dim B1, G2 As Integer
	Dim bb As Integer
	Private colors() As Integer ' array of colors
	Private savecolors() As Integer
	Private rotation() As Integer
	''' <summary>
	''' Upper limit on the palette; several methods cap upper bounds against it.
	''' </summary>
	Private Const maxamountofcolors As Integer = 90000
	
	''' <summary>
	''' Resamples the palette to N + 1 entries. A direct below 1 repeats colors in blocks, otherwise
	''' neighbours are interpolated. Example: N = 15 gives 16 entries.
	''' </summary>
	Public Sub redimcolors(ByVal N As Long, ByVal direct As Long)
		Dim i As Long
		Dim coll(0) As Integer
		
		If N > maxamountofcolors Then N = maxamountofcolors
		
		ReDim coll(0)
		If direct < 1 Then
			coloramountn1(coll, N + 1)
		Else
			coloramountm(coll, N + 1)
		End If
		colors = coll
	End Sub
	
	Public Sub redimcolor1(ByVal coll As Integer)
		ReDim colors(0)
		colors(0) = coll
	End Sub
	
	Public Sub redimcolor8()
		Dim count As Integer
		ReDim colors(7)
		
		' colors 8 array making
		colors(4) = &H80FF
		colors(1) = &HFF0000
		colors(2) = &HFF00
		colors(6) = &HFFFF00
		colors(0) = &HFF
		colors(5) = &HFF00FF
		colors(3) = &HFFFF
		colors(7) = &HC08080
	End Sub
	
	Public Sub redimcolor160()
		Dim count As Integer
		ReDim colors(15)
		
		' colors 16 array making
		' red
		colors(0) = 255
		' Red group: per step red falls by 51 and green rises by 51.
		colors(1) = 51 * 256 + 204
		colors(2) = 102 * 256 + 153
		colors(3) = 153 * 256 + 102
		colors(4) = 204 * 256 + 51
		
		' green
		colors(5) = &HFF00
		colors(6) = 51 * 65536 + &HCC00
		colors(7) = 102 * 65536 + &H9900
		colors(8) = 153 * 65536 + &H6600
		colors(9) = 204 * 65536 + &H3300
		
		' blue
		colors(10) = &HFF0000
		colors(11) = 51 + 7 * 256 + 211 * 65536
		colors(12) = 102 + 14 * 256 + 167 * 65536
		colors(13) = 153 + 20 * 256 + 122 * 65536
		colors(14) = 204 + 27 * 256 + 78 * 65536
		colors(15) = 255 + 34 * 256 + 34 * 65536
	End Sub
	
	Public Sub redimcolor16()
		Dim count As Integer
		ReDim colors(15)
		
		' colors 16 array making
		colors(0) = &HFF
		colors(1) = RGB(128, 0, 0)
		colors(2) = RGB(64, 0, 0)
		colors(3) = RGB(&HFF, &HFF, 0)
		colors(4) = RGB(&HFF, 128, 0)
		colors(5) = RGB(128, 128, 0)
		colors(6) = RGB(0, &HFF, 0)
		colors(7) = RGB(0, 128, 128)
		colors(8) = RGB(0, 128, 64)
		colors(9) = RGB(0, &HFF, &HFF)
		colors(10) = RGB(0, 0, &HFF)
		colors(11) = RGB(0, 128, &HFF)
		colors(12) = RGB(128, 128, &HFF)
		colors(13) = RGB(128, 0, 128)
		colors(14) = RGB(&HFF, 0, &HFF)
		colors(15) = RGB(&HFF, 0, 128)
	End Sub
	Public Sub redimcolor35()
		Dim count As Integer
		ReDim colors(34)
		colors(0) = &HFF
		colors(1) = &H1AFF
		colors(2) = &H33FF
		colors(3) = &H4DFF
		colors(4) = &H66FF
		colors(5) = &H80FF
		colors(6) = &H99FF
		colors(7) = &HB3FF
		colors(8) = &HCCFF
		colors(9) = &HE6FF
		colors(10) = &HFFFF
		colors(11) = &HFFCC
		colors(12) = &HFF99
		colors(13) = &HFF66
		colors(14) = &HFF33
		colors(15) = &HFF00
		colors(16) = &H33FF1A
		colors(17) = &H66FF33
		colors(18) = &H99FF4D
		colors(19) = &HCCFF66
		colors(20) = &HFFFF80
		colors(21) = &HFFCC66
		colors(22) = &HFF994D
		colors(23) = &HFF6633
		colors(24) = &HFF331A
		colors(25) = &HFF0000
		colors(26) = &HFF001A
		colors(27) = &HFF0033
		colors(28) = &HFF004D
		colors(29) = &HFF0066
		colors(30) = &HFF0080
		colors(31) = &HCC0099
		colors(32) = &H9900B3
		colors(33) = &H6600CC
		colors(34) = &H3300E6
	End Sub
	
	''' <summary>
	''' An addel of 0 deletes the entry at Index (0-based) and shifts the rest left; any other value
	''' inserts rab at Index and shifts the rest right.
	''' </summary>
	Public Sub adddelcolors(ByVal rab As Integer, ByVal Index As Integer, ByVal addel As Integer)
		Dim coll, ind As Integer
		If addel = 0 Then
			'  del color with  index
			For ind = Index To UBound(colors) - 1
				colors(ind) = colors(ind + 1)
			Next ind
			ReDim Preserve colors(UBound(colors) - 1)
		Else
			' add color
			If UBound(colors) >= maxamountofcolors Then Exit Sub
			ReDim Preserve colors(UBound(colors) + 1)
			' Ripple insert: rab carries each displaced color one place on. Example: A, B, C with
			' X inserted at 1 gives A, X, B, C.
			For ind = Index To UBound(colors) - 1
				coll = colors(ind)
				colors(ind) = rab
				rab = coll
			Next ind
			colors(UBound(colors)) = rab
		End If
	End Sub
	
	''' <summary>
	''' Splits a packed color into the r, G and b fields.
	''' </summary>
	Private Sub NumberStrCol(ByVal diacol As Integer)
		r = diacol And RMask
		G = (diacol And GMask) \ &H100
		b = (diacol And BMask) \ &H10000
	End Sub
	
	''' <summary>
	''' Fills positions fpoint to spoint (1-based, either order) with a ramp from firstcolor to
	''' secondcolor, and Flag picks the curve. The palette grows when the end lies past it, up to the
	''' limit.
	''' </summary>
	Public Sub colorgrad(ByVal firstcolor As Integer, ByVal secondcolor As Integer, ByVal Flag As Integer, ByVal fpoint As Integer, ByVal spoint As Integer)
		' parameters of function
		Dim color As Integer
		Dim l1 As Single
		Dim h1, s1 As Single
		Dim i As Integer
		Dim Index, Ins As Integer
		Dim h2 As Single
		Dim pgr, pm As Integer
		Dim pi As Double
		Dim s2, l2 As Single
		pi = 3.1416
		If fpoint < 1 Or spoint < 1 Then Exit Sub
		If fpoint <= spoint Then
			Ins = fpoint - 1
			Index = spoint - 1
		Else
			Index = fpoint - 1
			Ins = spoint - 1
		End If
		If Ins > UBound(colors) Then Ins = UBound(colors) + 1
		If Index > maxamountofcolors Then Index = maxamountofcolors
		If Index > UBound(colors) Then
			ReDim Preserve colors(Index)
		End If
		Call NumberStrCol(firstcolor)
		' NumberStrCol overwrites the fields, so the first color is copied out before the second
		' is split.
		R1 = r
		G1 = G
		B1 = b
		Call NumberStrCol(secondcolor)
		pgr = Index - Ins
		' Equal positions leave nothing to ramp.
		If pgr <= 0 Then Exit Sub
		If Flag = 0 Then
			' Square function from 1 to Pi/2
			For i = 0 To pgr
				R2 = R1 + (r - R1) * Math.Sin(pi * i / pgr)
				G2 = G1 + (G - G1) * Math.Sin(pi * i / pgr)
				B2 = B1 + (b - B1) * Math.Sin(pi * i / pgr)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
			Next 
		ElseIf Flag = 1 Then 
			' Line tangent from 0 to Pi /2
			pm = pgr \ 2 + pgr Mod 2
			For i = 0 To pm
				R2 = CInt((r - R1) * i / pm + R1)
				G2 = CInt((G - G1) * i / pm + G1)
				B2 = CInt((b - B1) * i / pm + B1)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
				colors(Index - i) = color
			Next 
		ElseIf Flag = 2 Then 
			' Logarithmic spiral i from 0 tp Pi /2
			' Pm is maximum of tangent point
			pm = pgr \ 2 + pgr Mod 2
			For i = 0 To pm
				R2 = colorshaglogarifm(r, R1, pm, i)
				G2 = colorshaglogarifm(G, G1, pm, i)
				B2 = colorshaglogarifm(b, B1, pm, i)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
				colors(Index - i) = color
			Next 
		ElseIf Flag = 3 Then 
			' Transformation HLS
			Call RGBToHLS(R1, G1, B1, h, s, l)
			h1 = h
			s1 = s
			l1 = l
			Call RGBToHLS(r, G, b, h, s, l)
			For i = 0 To pgr
				h2 = (h - h1) * i / pgr + h1
				s2 = (s - s1) * i / pgr + s1
				l2 = (l - l1) * i / pgr + l1
				Call HLSToRGB(h2, s2, l2, R2, G2, B2)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
			Next 
		ElseIf Flag = 4 Then
			' Transformation linear RGB
			For i = 0 To pgr
				R2 = CInt((r - R1) * i / pgr + R1)
				G2 = CInt((G - G1) * i / pgr + G1)
				B2 = CInt((b - B1) * i / pgr + B1)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
			Next 
		ElseIf Flag = 5 Then 
			' Transformation logarifm
			For i = 0 To pgr
				R2 = colorshaglogarifm(r, R1, pgr, i)
				G2 = colorshaglogarifm(G, G1, pgr, i)
				B2 = colorshaglogarifm(b, B1, pgr, i)
				color = RGB(R2, G2, B2)
				colors(i + Ins) = color
			Next 
		End If
	End Sub
	
	''' <summary>
	''' Interpolates one channel in log space. A channel c maps to ln(c * e / 255 + 1), so 0 maps to
	''' 0 and 255 to ln(e + 1), about 1.31. i = 0 returns rgb2 and i = numbcolors returns rgb1, so
	''' numbcolors must not be zero.
	''' </summary>
	Private Function colorshaglogarifm(ByVal rgb1 As Integer, ByVal rgb2 As Integer, ByVal numbcolors As Integer, ByVal i As Integer) As Double
		Dim pi, pp, lnr1, lnr2, lnr As Double
		Dim dlin As Double
		Dim konst As Double
		
		dlin = 2.718282 ' length of a logarithmic  spiral
		pi = 3.1416
		konst = 255 / dlin ' constant application
		lnr1 = Math.Log(rgb1 * dlin / 255 + 1)
		lnr2 = Math.Log(rgb2 * dlin / 255 + 1)
		lnr = lnr2 + (lnr1 - lnr2) / numbcolors * i
		colorshaglogarifm = konst * (Math.Exp(lnr) - 1)
	End Function
	
	''' <summary>
	''' Above the end the index wraps modulo the count, and negative indexes give the first color.
	''' Example: with 8 colors, i = 10 gives colors(2).
	''' </summary>
	Public Function coli(ByVal i As Integer) As Integer
		If i > UBound(colors) Then
			coli = colors(i Mod (UBound(colors) + 1))
		ElseIf i < 0 Then 
			coli = colors(0)
		Else
			coli = colors(i)
		End If
	End Function
	
	Public ReadOnly Property numberofcolors() As Integer
		Get
			numberofcolors = UBound(colors) + 1
		End Get
	End Property
	
	''' <summary>
	''' Starts with the 8-color set, then snapshots it and builds the rotation buffer from it.
	''' </summary>
	Public Sub New()
		redimcolor8()
		savecolorsset()
		beginrotation()
	End Sub
	
	''' <summary>
	''' Stretches the palette to Index entries (Index at least 1), each old color filling a block of
	''' about Index / count entries. Example: 4 colors to 8 gives each color twice.
	''' </summary>
	Public Sub clonecolors(ByVal Index As Integer)
		Dim lg As Integer
		Dim Cc As Integer
		Dim bpoint, epoint As Integer
		Dim i As Integer
		Dim p As Integer
		Dim k As Single
		Dim coll() As Integer
		coll = colors
		Cc = UBound(colors) + 1
		k = Index / Cc
		ReDim colors(Index - 1)
		bpoint = 0
		For i = 0 To Cc - 2
			epoint = (i + 1) * k - 1
			For p = bpoint To epoint
				colors(p) = coll(i)
			Next p
			bpoint = epoint + 1
		Next i
		' After the loop i equals Cc - 1, so the remainder takes the last old color.
		epoint = Index - 1
		For p = bpoint To epoint
			colors(p) = coll(i)
		Next p
	End Sub
	
	''' <summary>
	''' Copies positions fpoint to spoint (1-based, either order, clamped) and stretches that slice
	''' over the whole palette, whose length stays the same. Example: 10 colors with slice 3 to 4
	''' give five of the third color, then five of the fourth.
	''' </summary>
	Public Sub segment(ByVal fpoint As Integer, ByVal spoint As Integer)
		Dim coll() As Integer
		Dim lg, bpoint, epoint, k As Integer
		Dim p As Integer
		Dim i As Integer
		Dim si As Single
		If fpoint > spoint Then
			lg = spoint
			spoint = fpoint
			fpoint = lg
		End If
		If fpoint < 1 Then fpoint = 1
		If fpoint >= UBound(colors) + 1 Then Exit Sub
		If spoint > UBound(colors) + 1 Then spoint = UBound(colors) + 1
		lg = spoint - fpoint
		ReDim coll(lg)
		For i = 0 To lg
			coll(i) = colors(fpoint + i - 1)
		Next 
		si = (UBound(colors) + 1) / (lg + 1)
		bpoint = 0
		For i = 0 To lg - 1
			epoint = (i + 1) * si - 1
			For p = bpoint To epoint
				colors(p) = coll(i)
			Next 
			bpoint = epoint + 1
		Next 
		' Here i equals lg, the last slice color.
		epoint = UBound(colors)
		For p = bpoint To epoint
			colors(p) = coll(i)
		Next 
	End Sub
	
	''' <summary>
	''' Appends a mirrored copy. Example: A, B, C becomes A, B, C, C, B, A. The count is capped at
	''' 45000 so the result stays within 90000.
	''' </summary>
	Public Sub doublecolor()
		Dim i, n, last As Integer
		n = UBound(colors) + 1
		If n > 45000 Then n = 45000
		last = 2 * n - 1
		ReDim Preserve colors(last)
		For i = 0 To n - 1
			colors(last - i) = colors(i)
		Next 
	End Sub
	
	''' <summary>
	''' Three copies back to back let rotatecolorset read any shift from -(n - 1) to n - 1 without
	''' wrapping. rotation reads this snapshot, not the current colors, so it must be rebuilt after
	''' the palette changes.
	''' </summary>
	Public Sub beginrotation()
		Dim i As Integer
		ReDim rotation(3 * numberofcolors - 1)
		For i = 0 To numberofcolors - 1
			rotation(i) = colors(i)
			rotation(i + numberofcolors) = colors(i)
			rotation(2 * numberofcolors + i) = colors(i)
		Next i
	End Sub
	
	Public Sub rotatecolorset(ByVal si1 As Single)
		' Name: rotatecolorset
		' Description: rotation color dispetching on  color's wheel on
		'   si1 position
		' Attributes: si1 - entrance parameter (one unit is equal to one
		' position)
		' Items: n - amount of colors
		' is - index of source color
		' id - index of destination color
		' add - add on color's position
		Dim n As Integer
		Dim add As Single
		Dim is1 As Integer
		Dim id As Integer
		n = Me.numberofcolors
		' Shifts of a full turn or more are ignored.
		If Math.Abs(si1) > n - 1 Then Exit Sub
		add = si1 + n
		' Single to Integer rounds to nearest. The shift is absolute against the beginrotation
		' snapshot, not added to earlier rotations. Example: n = 8 and si1 = 2 give is1 = 10, so
		' colors(0) takes old color 2.
		is1 = add
		For id = 0 To n - 1
			colors(id) = rotation(id + is1)
		Next 
	End Sub
	
	Public Sub savecolorsset()
		' Takes a copy, so later in-place edits of colors leave the saved set as it was.
		savecolors = colors.Clone()
	End Sub
	
	''' <summary>
	''' Copies the saved set over the start of the palette up to the shorter length; the length is
	''' unchanged.
	''' </summary>
	Public Sub addsavedcolorsset()
		Dim i, Index As Integer
		Index = IIf(UBound(colors) > UBound(savecolors), UBound(savecolors), UBound(colors))
		For i = 0 To Index
			colors(i) = savecolors(i)
		Next 
	End Sub
	
	Public Sub coloramountn(ByVal amountbrpoints As Integer)
		' Name: coloramountn
		' Description: reduction of amount of palette up to amountbrpoints points
		' Attributes: amountbrpoints - entrance parameter (amount of palette
		' points of destination palette set)
		' Items: reco() - local array for amount of colors reduction
		'	This operation has been realised for economy of memory, as solid array
		' on any other operation is not required
		Dim coll(0) As Integer
		' Already the requested size.
		If amountbrpoints - 1 = UBound(colors) Then Exit Sub
		coloramountn1(coll, amountbrpoints)
		colors = coll
	End Sub
	
	Public Sub coloramountn1(ByRef reco() As Integer, ByVal amountbrpoints As Integer)
		' Name: coloramountn1
		' Description: reduction of amount of palette up to amountbrpoints points
		' Attributes: amountbrpoints - entrance parameter (amount of palette
		' points of destination palette set)
		If amountbrpoints < 1 Then
			' A count below 1 sets only reco(0), so the caller must pass an array with at least
			' one element.
			reco(0) = colors(0)
			Exit Sub
		End If
		Dim si, ei, cs As Integer
		Dim ns As Single
		Dim i, k As Integer
		Dim j As Integer
		Dim r, g, b As Integer
		Dim o As Integer
		Dim red, gr, bl As Integer
		Dim korr As Single
		Dim numberofcolors As Integer
		numberofcolors = UBound(colors) + 1
		' Growing: each old color repeats over a block of about korr entries and the last color
		' fills the rest. si and ei are 1-based.
		If numberofcolors < amountbrpoints Then
			korr = amountbrpoints / numberofcolors
			ReDim reco(amountbrpoints - 1)
			si = 1
			For i = 1 To numberofcolors - 1
				ei = korr * i
				For j = si To ei
					reco(j - 1) = colors(i - 1)
				Next j
				si = ei + 1
			Next i
			si = ei + 1
			ei = amountbrpoints
			For j = si To ei
				reco(j - 1) = colors(numberofcolors - 1)
			Next j
		ElseIf numberofcolors > amountbrpoints Then 
			' Shrinking: each new entry is the per-channel average of a block of about korr old
			' entries, and the last entry averages what is left. Example: 9 to 3 gives blocks 1-3,
			' 4-6 and 7-9.
			korr = numberofcolors / amountbrpoints
			ReDim reco(amountbrpoints - 1)
			si = 1
			For i = 1 To amountbrpoints - 1
				ei = korr * i
				ns = ei - si + 1
				r = 0
				gr = 0
				bl = 0
				For j = si To ei
					o = colors(j - 1)
					r = r + (o And RMask)
					gr = gr + (o And GMask) \ &H100
					bl = bl + (o And BMask) \ &H10000
				Next j
				red = r / ns
				g = gr / ns
				b = bl / ns
				reco(i - 1) = RGB(red, g, b)
				si = ei + 1
			Next i
			si = ei + 1
			ei = numberofcolors
			ns = ei - si + 1
			r = 0
			gr = 0
			bl = 0
			For j = si To ei
				o = colors(j - 1)
				r = r + (o And RMask)
				gr = gr + (o And GMask) \ &H100
				bl = bl + (o And BMask) \ &H10000
			Next j
			red = r / ns
			g = gr / ns
			b = bl / ns
			reco(amountbrpoints - 1) = RGB(red, g, b)
		Else
			' amount of given colors is equal to amount required by user
			reco = colors
		End If
	End Sub
	
	''' <summary>
	''' Reverses the order. The loop bound is fixed on entry, so reusing w as the swap temp does not
	''' change the count. Example: 8 colors swap 0-7, 1-6, 2-5, 3-4.
	''' </summary>
	Public Sub invert()
		Dim i, cw, w As Integer
		cw = UBound(colors)
		w = cw \ 2
		For i = 0 To w
			' color replacement
			w = colors(i)
			colors(i) = colors(cw - i)
			colors(cw - i) = w
		Next 
	End Sub
	
	''' <summary>
	''' Like coloramountn1, except that growing interpolates between neighbouring colors instead of
	''' repeating them.
	''' </summary>
	Public Sub coloramountm(ByRef reco() As Integer, ByVal amountbrpoints As Integer)
		' Name: coloramountm
		' Description: increase of amount of palette up to amountbrpoints points
		' Attributes: amountbrpoints - entrance parameter (amount of palette
		' points of destination palette set)
		If amountbrpoints < 2 Then
			reco(0) = colors(0)
			Exit Sub
		End If
		ReDim reco(amountbrpoints - 1)
		Dim si, ei, cs As Integer
		Dim ns As Single
		Dim i As Integer
		Dim j As Integer
		Dim r, g, b As Integer
		Dim o As Integer
		Dim red, gr, bl As Integer
		Dim korr As Single
		Dim numberofcolors As Integer
		numberofcolors = UBound(colors) + 1
		If numberofcolors < amountbrpoints Then
			' Example: 2 colors to 10 give korr = 5. reco(0) to reco(4) ramp from the first color
			' toward the second, and reco(5) to reco(9) take the second.
			korr = amountbrpoints / numberofcolors
			si = 0
			For i = 0 To numberofcolors - 2
				ei = korr * (i + 1)
				Call twopoints(reco, si, ei, i)
				si = ei
			Next 
			For i = si To amountbrpoints - 1
				reco(i) = colors(numberofcolors - 1)
			Next 
		ElseIf numberofcolors > amountbrpoints Then 
			korr = numberofcolors / amountbrpoints
			si = 1
			For i = 1 To amountbrpoints - 1
				ei = korr * i
				ns = ei - si + 1
				r = 0
				gr = 0
				bl = 0
				For j = si To ei
					o = colors(j - 1)
					r = r + (o And RMask)
					gr = gr + (o And GMask) \ &H100
					bl = bl + (o And BMask) \ &H10000
				Next j
				red = r / ns
				g = gr / ns
				b = bl / ns
				reco(i - 1) = RGB(red, g, b)
				si = ei + 1
			Next 
			si = ei + 1
			ei = numberofcolors
			ns = ei - si + 1
			r = 0
			gr = 0
			bl = 0
			For j = si To ei
				o = colors(j - 1)
				r = r + (o And RMask)
				gr = gr + (o And GMask) \ &H100
				bl = bl + (o And BMask) \ &H10000
			Next j
			red = r / ns
			g = gr / ns
			b = bl / ns
			reco(amountbrpoints - 1) = RGB(red, g, b)
		Else
			For i = 0 To amountbrpoints - 1
				reco(i) = colors(i)
			Next 
		End If
	End Sub
	
	''' <summary>
	''' Sets reco(ai1) to colors(i) and fills ai1 + 1 to ai2 - 1 toward colors(i + 1). reco(ai2) is
	''' left for the next call or the caller.
	''' </summary>
	Private Sub twopoints(ByRef reco() As Integer, ByVal ai1 As Integer, ByVal ai2 As Integer, ByVal i As Integer)
		' Name: twopoints
		' Description: interpolation in color space
		' Attributes: ai1 - temporary index 1
		' ai2 - temporary index 2
		' i - entrance parameter (source point index)
		' reco() - destination color array
		' Items: rd1 - red component of the first point
		' gd1 - green component of the first point
		' bd1 - blue component of the first point
		' rd2 - red component of the second point
		' gd2 - green component of the second point
		' bd2 - blue component of the second point
		' ip1 - first point color value
		' ip2 - second point color value
		' rs - section of red component
		' gs - section of green component
		' bs - section of blue component
		' ppoint - current point index
		' rp - red component value of current point
		' gp - green component value of current point
		' bp - blue component value of current point
		Dim rd1, gd1, bd1 As Integer
		Dim rd2, gd2, bd2 As Integer
		Dim ip1, ip2 As Integer
		Dim rs, gs, bs As Single
		Dim ppoint As Integer
		Dim rp, gp, bp As Integer
		reco(ai1) = colors(i)
		' Adjacent indexes leave no gap to fill.
		If ai2 - ai1 < 2 Then Exit Sub
		ip1 = colors(i)
		rd1 = ip1 And RMask
		gd1 = (ip1 And GMask) \ &H100
		bd1 = (ip1 And BMask) \ &H10000
		ip2 = colors(i + 1)
		rd2 = ip2 And RMask
		gd2 = (ip2 And GMask) \ &H100
		bd2 = (ip2 And BMask) \ &H10000
		rs = (rd2 - rd1) / (ai2 - ai1)
		gs = (gd2 - gd1) / (ai2 - ai1)
		bs = (bd2 - bd1) / (ai2 - ai1)
		ppoint = 1
		' i is reused as the counter only after both source colors are read, and it is ByVal, so
		' the caller's i is untouched.
		For i = ai1 + 1 To ai2 - 1
			rp = rd1 + ppoint * rs
			gp = gd1 + ppoint * gs
			bp = bd1 + ppoint * bs
			reco(i) = RGB(rp, gp, bp)
			ppoint = ppoint + 1
		Next i
	End Sub
	
	''' <summary>
	''' Appends the saved set after the current colors, with the new upper bound capped at the
	''' limit; i starts at 0. Example: 8 current and 16 saved colors give 24 entries.
	''' </summary>
	Public Sub sumsavedcolorsset()
		Dim n, j As Integer
		Dim i As Integer
		Dim cs As Integer
		cs = UBound(colors)
		n = cs + UBound(savecolors) + 1
		If (n > maxamountofcolors) Then n = maxamountofcolors
		ReDim Preserve colors(n)
		For j = cs + 1 To n
			colors(j) = savecolors(i)
			i = i + 1
		Next j
	End Sub
	
	''' <summary>
	''' Takes channels of 0 to 255. s and l come out in 0 to 1 and h in sector units from -1 to 5
	''' (red 0, green 2, blue 4), not degrees. Greys give h = s = 0.
	''' </summary>
	Public Sub RGBToHLS(ByVal r As Integer, ByVal G As Integer, ByVal b As Integer, ByRef h As Single, ByRef s As Single, ByRef l As Single)
		Dim VarMin, VarMax, rr, rG, rB, rM As Single
		rr = r / 255
		rG = G / 255
		rB = b / 255
		VarMax = Maximum(rr, rG, rB)
		VarMin = Minimum(rr, rG, rB)
		l = (VarMax + VarMin) / 2
		If VarMax = VarMin Then
			' Sutinis
			s = 0
			h = 0
		Else
			If l <= 0.5 Then
				s = (VarMax - VarMin) / (VarMax + VarMin)
			Else
				s = (VarMax - VarMin) / (2 - VarMax - VarMin)
			End If
			rM = VarMax - VarMin
			If rr = VarMax Then
				h = (rG - rB) / rM
			ElseIf rG = VarMax Then 
				h = 2 + (rB - rr) / rM
			ElseIf rB = VarMax Then 
				h = 4 + (rr - rG) / rM
			End If
		End If
	End Sub
	
	''' <summary>
	''' Inverse of RGBToHLS, with h in the same sector units; rVar1 becomes the largest channel and
	''' rVar2 the smallest.
	''' </summary>
	Public Sub HLSToRGB(ByVal h As Single, ByVal s As Single, ByVal l As Single, ByRef r As Integer, ByRef G As Integer, ByRef b As Integer)
		Dim rr, rG, rB, rVar1, rVar2, rVar3, Temp1, Temp2, Temp3 As Single
		If s = 0 Then
			' Sutinis
			rr = l
			rG = l
			rB = l
		Else
			If l <= 0.5 Then
				rVar2 = l * (1 - s)
			Else
				rVar2 = l - s * (1 - l)
			End If
			rVar1 = 2 * l - rVar2
			If h < 1 Then
				' The first sectantis
				rr = rVar1
				If h < 0 Then
					rG = rVar2
					rB = rG - h * (rVar1 - rVar2)
				Else
					rB = rVar2
					rG = h * (rVar1 - rVar2) + rB
				End If
			ElseIf h < 3 Then 
				' The second sectantis
				rG = rVar1
				If h < 2 Then
					rB = rVar2
					rr = rB - (h - 2) * (rVar1 - rVar2)
				Else
					rr = rVar2
					rB = (h - 2) * (rVar1 - rVar2) + rr
				End If
			Else
				' The third sectantis
				rB = rVar1
				If h < 4 Then
					rr = rVar2
					rG = rr - (h - 4) * (rVar1 - rVar2)
				Else
					rG = rVar2
					rr = (h - 4) * (rVar1 - rVar2) + rG
				End If
			End If
		End If
		' The conversion to Integer rounds to nearest.
		r = rr * 255
		G = rG * 255
		b = rB * 255
	End Sub
	
	'--------------------------------------------------
	Private Function Maximum(ByRef rr As Single, ByRef rG As Single, ByRef rB As Single) As Single
		If rr > rG Then
			If rr > rB Then
				Maximum = rr
			Else
				Maximum = rB
			End If
		Else
			If rB > rG Then
				Maximum = rB
			Else
				Maximum = rG
			End If
		End If
	End Function
	
	'--------------------------------------------------
	Private Function Minimum(ByRef rr As Single, ByRef rG As Single, ByRef rB As Single) As Single
		If rr < rG Then
			If rr < rB Then
				Minimum = rr
			Else
				Minimum = rB
			End If
		Else
			If rB < rG Then
				Minimum = rB
			Else
				Minimum = rG
			End If
		End If
	End Function
	
	' Transformation of color RGB into color of model HLS
	Public Sub RGBtoHLS1(ByVal pix As Integer, ByRef h As Single, ByRef s As Single, ByRef l As Single)
		' tone, saturation, Luminance
		Dim r, G, b As Integer
		r = pix And RMask
		G = (pix And GMask) \ &H100
		b = (pix And BMask) \ &H10000
		Call RGBToHLS(r, G, b, h, s, l)
	End Sub
End Class
