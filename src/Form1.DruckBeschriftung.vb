' Draws the grid, labels and readout texts of the printed sweep diagram onto a Graphics object.
' HilfslinienDrucken draws the grid, or builds the Smith chart from circles and arcs.
' DiagrammTexteDrucken then writes the axis labels, headers, title, four marker boxes and the
' sweep and cable details. Both methods branch on Darstellungsart and place everything from the
' form's shared plot geometry: DxLinks, DxRechts, DyOben and DyUnten for the rectangular plots,
' and DxMitte, DyMitte, Dy0 and DSmith_r for the Smith chart. They share one TxtFormat object, so
' each drawing block sets Alignment and LineAlignment itself instead of relying on what an earlier
' call left behind.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "Zeichnen"

    ''' <summary>
    ''' Draws the grid for the current display mode onto G. Rectangular modes get vertical lines at
    ''' precomputed x positions and horizontal lines on a mode-specific scale, with major lines at
    ''' pen width 0.35 and minor ones at 0.18. The Smith chart mode instead builds its circles and
    ''' arcs, labels them, and finishes with the axis, centre mark, outer circle and title.
    ''' </summary>
    Private Sub HilfslinienDrucken(ByVal G As Graphics)
        '------------
        'Hilfslinien quer
        '------------
        Dim Yd As Double
        Dim Dy As Single
        Dim Dyy As Single
        Dim i As Integer
        Dim RLevel As Integer
        Dim dx As Single
        Dim S As Single
        Dim phaseW As Double
        Dim xpos As Single
        Dim MT As String
        Dim MTHeight As Single
        Dim MTWidth As Single
        Dim x As Single
        Dim y As Single
        Dim xBeschriftung As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim ssize As SizeF
        Dim index As Integer
        'senkrechte Hilfslinien
        If (Darstellungsart <> SMITHCHART) Then
            ' Only positions strictly inside the plot are drawn, so no grid line lies on a frame
            ' edge; xColorFeld picks which of them get the heavier pen.
            For index = 0 To maxxIndex
                xpos = DxKoordFeld(index)
                If (xpos > DxLinks And xpos < DxRechts) Then
                    If xColorFeld(index) = True Then
                        G.DrawLine(New Pen(Color.Gray, 0.35), xpos, DyOben, xpos, DyUnten)
                    Else
                        G.DrawLine(New Pen(Color.Gray, 0.18), xpos, DyOben, xpos, DyUnten)
                    End If
                End If
            Next index
        End If

        If Darstellungsart = WIRKBLIND Or Darstellungsart = BETRAGPHASE Then
            'LogSkalenfaktor:
            DyScale = (DyUnten - DyOben) / 4
            For i = 1 To 12
                RLevel = RLine(i)
                Yd = Math.Log10(RLevel) * DyScale
                Dy = Yd 'Einrücken der Linie Darstellungsart 1-3
                Dyy = DyUnten - Dy
                ' Entries 3, 6 and 9 of RLine get the heavier pen.
                If (i = 3 Or i = 6 Or i = 9) Then
                    G.DrawLine(New Pen(Color.Gray, 0.35), DxLinks, Dyy, DxRechts, Dyy)
                    'waagerechte Hilfslinien
                Else
                    G.DrawLine(New Pen(Color.Gray, 0.18), DxLinks, Dyy, DxRechts, Dyy)
                End If
            Next i
        ElseIf (Darstellungsart = STEHWELLEN) Then
            ' DSWRScale is set to the full plot height, but this loop draws directly at the y
            ' coordinates already held in DSWRLine.
            DSWRScale = (DyUnten - DyOben)
            'waagerechte Hilfslinien
            For i = 1 To 15
                Dy = DSWRLine(i)
                ' Entries 3, 7 and 10 of DSWRLine are the heavy lines.
                If (i = 3 Or i = 7 Or i = 10) Then
                    G.DrawLine(New Pen(Color.Gray, 0.35), DxLinks, Dy, DxRechts, Dy)
                Else
                    G.DrawLine(New Pen(Color.Gray, 0.18), DxLinks, Dy, DxRechts, Dy)
                End If
            Next
        ElseIf (Darstellungsart = VIERPOL_LIN) Then
            ' Ten equal steps from bottom to top; steps 0, 5 and 10 (bottom, middle and top) get
            ' the heavy pen.
            DyScale = (DyUnten - DyOben) / 10
            'waagerechte Hilfslinien
            For i = 0 To 10
                Dy = i * DyScale
                Dyy = DyUnten - Dy 'Einrücken der Linie Darstellungsart 1-3
                If (i = 0 Or i = 5 Or i = 10) Then
                    G.DrawLine(New Pen(Color.Gray, 0.35), DxLinks, Dyy, DxRechts, Dyy)
                Else
                    G.DrawLine(New Pen(Color.Gray, 0.18), DxLinks, Dyy, DxRechts, Dyy)
                End If
            Next i
        ElseIf (Darstellungsart = VIERPOL_LOG) Then
            ' Twelve equal steps; the heavy lines at steps 2, 7 and 12 are the ones
            ' DiagrammTexteDrucken labels -60, -30 and 0 dB.
            DyScale = (DyUnten - DyOben) / 12
            'waagerechte Hilfslinien
            For i = 0 To 12
                Dy = i * DyScale
                Dyy = DyUnten - Dy 'Einrücken der Linie Darstellungsart 1-3
                If (i = 2 Or i = 7 Or i = 12) Then
                    G.DrawLine(New Pen(Color.Gray, 0.35), DxLinks, Dyy, DxRechts, Dyy)
                Else
                    G.DrawLine(New Pen(Color.Gray, 0.18), DxLinks, Dyy, DxRechts, Dyy)
                End If
            Next i
        ElseIf Darstellungsart = SMITHCHART Then
            ' Centred alignment serves the circle labels drawn in the next loops, which are
            ' centred on a point.
            TxtFormat.Alignment = StringAlignment.Center
            TxtFormat.LineAlignment = StringAlignment.Center
            'Schleifen mit konstanter relativer Impedanz
            For i = 0 To 7
                ' Each circle has radius dx and its centre dx to the right of the chart's left
                ' edge, so it touches the outer circle at the left end of the horizontal axis;
                ' when G1 equals G0 the radius is half of DSmith_r. G1 is a shared field, not a
                ' local.
                G1 = 1 / R1(i)
                dx = DSmith_r * G0 / (G1 + G0)
                x = DxMitte - (DSmith_r - dx)
                y1 = Dy0 + DyMitte
                y = Dy0 + DyMitte + dx
                MT = VB.Format(G1, "0.#####")
                ssize = G.MeasureString(MT, Font8)
                ' The background rectangle is two units narrower and lower than the measured text
                ' and is centred on the circle's bottom point, so it blanks the circle line behind
                ' the label.
                MTWidth = ssize.Width / 2 - 1
                ssize = G.MeasureString(MT, Font8)
                MTHeight = ssize.Height / 2 - 1
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtGruen, 0.18, x, y1, dx, 0, 360)
                G.FillRectangle(FuellFarbeLeinwand, x - MTWidth, y - MTHeight, 2 * MTWidth, 2 * MTHeight)
                G.DrawString(MT, Font8, FuellFarbeLeichtGruen, x, y, TxtFormat)
            Next i
            '--Linker Halbkreis ohne obere und untere Hälfte
            phiStart = 270
            For i = 0 To 7
                B1 = 1 / X1(i)
                ' B1 / G0 equals Z0 / X1(i), so these arcs have the same radii as the reactance
                ' arcs but are centred on the left edge.
                dx = DSmith_r * B1 / G0
                ' The arc centre lies dx straight above the left end of the axis, so every arc in
                ' this loop passes through that point.
                x = DxMitte - DSmith_r
                y = Dy0 + DyMitte - dx
                ' These arcs cross the outer circle at right angles, so seen from the arc centre
                ' the second crossing lies 2*atan(DSmith_r/dx) away from the shared point.
                ' Gradmass scales that radian result like the marker phase below. For example, dx
                ' = DSmith_r gives a 90° sweep.
                phiEnd = phiStart + CSng(2 * Gradmass * Math.Atan2(DSmith_r, dx))
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtLila, 0.18, x, y, dx, phiStart, phiEnd)
            Next i
            phiStart = 90
            For i = 0 To 7
                ' Mirror set below the axis: the centre moves dx down and the sweep runs from 90
                ' in the opposite direction.
                B1 = 1 / -X1(i)
                dx = DSmith_r * Math.Abs(B1) / G0
                x = DxMitte - DSmith_r
                y = Dy0 + DyMitte + dx
                phiEnd = phiStart - CSng(2 * Gradmass * Math.Atan2(DSmith_r, dx))
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtLila, 0.18, x, y, dx, phiStart, phiEnd)
            Next i
            '--Schleifen mit konstanter rel. Resistenz
            For i = 0 To 7
                ' Circles touching the right end of the axis with radius DSmith_r*Z0/(R1+Z0). R1 =
                ' Z0 gives half the chart radius, centred halfway to the right edge, and R1 = 0
                ' gives the outer circle itself.
                dx = DSmith_r * Z0 / (R1(i) + Z0)
                x = DxMitte + (DSmith_r - dx)
                y1 = Dy0 + DyMitte
                y = Dy0 + DyMitte + dx
                ' The resistance value is written at the circle's bottom point on a blanked patch,
                ' as for the first set of circles.
                MT = VB.Format(R1(i), "0.#")
                ssize = G.MeasureString(MT, Font8)
                MTWidth = ssize.Width / 2 - 1
                ssize = G.MeasureString(MT, Font8)
                MTHeight = ssize.Height / 2 - 1
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtblau, 0.18, x, y1, dx, 0, 360)
                G.FillRectangle(FuellFarbeLeinwand, x - MTWidth, y - MTHeight, 2 * MTWidth, 2 * MTHeight)
                G.DrawString(MT, Font8, FuellFarbeLeichtBlau, x, y, TxtFormat)
            Next i
            '--Rechter Halbkreis ohne obere und untere Hälfte
            phiStart = 270
            For i = 0 To 7
                ' Arc centred on the right end of the axis, dx above it; the same right-angle
                ' crossing sets the span, so X1 = Z0 gives dx = DSmith_r and a 90° arc.
                dx = DSmith_r * Z0 / X1(i)
                phiEnd = phiStart - CSng(2 * Gradmass * Math.Atan2(DSmith_r, dx))
                'Text:
                MT = "j " & VB.Format(X1(i), "0.#")
                S = DxMitte + DSmith_r
                y1 = Dy0 + DyMitte - dx
                ' phaseW is the angle, seen from the chart centre, of the point where this arc
                ' meets the outer circle. For X1 = Z0 it is atan2(2*Z0², 0) = 90°, which puts the
                ' label straight above the centre. The label sits 4 units outside horizontally and
                ' 2.5 vertically, and sin is subtracted because screen y grows downward.
                phaseW = Math.Atan2(2 * X1(i) * Z0, Math.Pow(X1(i), 2) - Z0 ^ 2)
                xBeschriftung = DxMitte + CSng((4 + DSmith_r) * Math.Cos(phaseW))
                y = Dy0 + DyMitte - CSng((2.5 + DSmith_r) * Math.Sin(phaseW))
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtRot, 0.18, S, y1, dx, phiStart, phiEnd)
                G.DrawString(MT, Font8, Brushes.Black, xBeschriftung, y, TxtFormat)
            Next i
            phiStart = 90
            For i = 0 To 7
                ' Here dx comes out negative, which puts the arc centre below the axis. Math.Atan2
                ' with a negative dx returns more than 90°, which the added 360 offsets, and
                ' Math.Abs gives DKreisbogen a positive radius.
                dx = DSmith_r * Z0 / -X1(i)
                phiEnd = 360.0 + phiStart - 2 * Gradmass * Math.Atan2(DSmith_r, dx)
                'Text:
                MT = "-j " & VB.Format(X1(i), "0.#")
                S = DxMitte + DSmith_r
                y1 = Dy0 + DyMitte - dx
                ' With the reactance sign flipped, phaseW is negative, so the label lands below
                ' the axis, here with 5 units of horizontal clearance.
                phaseW = Math.Atan2(2 * -X1(i) * Z0, Math.Pow(X1(i), 2) - Z0 ^ 2)
                xBeschriftung = DxMitte + CSng((DSmith_r + 5) * Math.Cos(phaseW))
                y = Dy0 + DyMitte - CSng((DSmith_r + 2.5) * Math.Sin(phaseW))
                'Kreisbogen zeichnen
                DKreisbogen(G, FarbeLeichtRot, 0.18, S, y1, Math.Abs(dx), phiStart, phiEnd)
                G.DrawString(MT, Font8, Brushes.Black, xBeschriftung, y, TxtFormat)
            Next i
            'Waagerechte Achse zeichnen
            x = DxMitte - DSmith_r
            S = DxMitte + DSmith_r
            y1 = Dy0 + DyMitte
            ' The horizontal axis runs across the full chart diameter.
            G.DrawLine(New Pen(Color.Gray, 0.25), x, y1, S, y1)
            'Mittelpunkt zeichnen
            S = DxMitte - 2
            x2 = DxMitte + 2
            y1 = Dy0 + DyMitte
            ' A small cross of two 4-unit black lines marks the chart centre.
            G.DrawLine(New Pen(Color.Black, 0.5), S, y1, x2, y1)
            x = DxMitte
            y1 = Dy0 + DyMitte - 2
            y = Dy0 + DyMitte + 2
            G.DrawLine(New Pen(Color.Black, 0.5), x, y1, x, y)
            x = DxMitte - DSmith_r - 2
            y1 = Dy0 + DyMitte
            'Beschriftung Smith
            TxtFormat.Alignment = StringAlignment.Far
            TxtFormat.LineAlignment = StringAlignment.Center
            ' "0 Ohm" ends 2 units left of the outer circle and "Unendlich" starts 1.5 units right
            ' of it, both vertically centred on the axis.
            G.DrawString("0 Ohm", Font8, Brushes.Black, x, y1, TxtFormat)
            x = DxMitte + DSmith_r + 1.5
            TxtFormat.Alignment = StringAlignment.Near
            G.DrawString("Unendlich", Font8, Brushes.Black, x, y1, TxtFormat)
            S = DxMitte - 2
            y = Dy0 + DyMitte + 2
            ' A 4 by 3 patch below the centre is blanked first, so no grid line runs through the
            ' "50" written there.
            G.FillRectangle(FuellFarbeLeinwand, S, y, 4, 3)
            S = DxMitte
            y = Dy0 + DyMitte + 2
            TxtFormat.Alignment = StringAlignment.Center
            TxtFormat.LineAlignment = StringAlignment.Near
            G.DrawString("50", Font8, Brushes.Black, S, y, TxtFormat)
            'Kreisbogen zeichnen
            DKreisbogen(G, Color.Gray, 0.5, DxMitte, Dy0 + DyMitte, DSmith_r, 0, 360)
            'Beschriftung Smith
            TxtFormat.Alignment = StringAlignment.Center
            TxtFormat.LineAlignment = StringAlignment.Far
            ' The outer circle is drawn after all arcs so it lies on top. The title's bottom edge
            ' sits 6 units above the circle's top because LineAlignment is Far.
            y1 = Dy0 + DyMitte - DSmith_r - 6
            UeberschriftDrucken(G, y1)
        End If
    End Sub


    ''' <summary>
    ''' Writes the texts of the printed diagram: frequency labels under the plot, value-axis labels
    ''' and headers for the current mode, the title, four boxes with the readouts of markers 1 to 4,
    ''' and the start and stop frequency, line length and cable type. Positions come from text sizes
    ''' measured in Font10. The layout puts boxes and sweep details in a bottom row for rectangular
    ''' plots and in a right-hand column for the Smith chart.
    ''' </summary>
    Private Sub DiagrammTexteDrucken(ByVal G As Graphics)

        Dim xMarkerbox As Single()
        Dim yMarkerbox As Single()
        '------------Geometrie
        Dim logscale As Double
        Dim x As Single
        Dim x1 As Single
        Dim hhilf As Single
        Dim RLevel As Integer
        Dim j As Integer
        Dim xpos As Single
        Dim s As String

        Dim ySpacing As Single
        Dim Mwidth As Single
        Dim xMMax As Single
        Dim yMMax As Single
        Dim xShift As Single
        Dim yShift As Single
        Dim x2 As Single
        Dim y As Single
        Dim y1 As Single
        Dim xy As Single
        Dim y0 As Single
        Dim yPos As Single
        Dim yF As String
        Dim yAmpl As String
        Dim ylevel As String
        Dim yphase As String
        Dim ysWR As String
        Dim ssize As SizeF
        '------------Frequenzachse---------------
        ReDim xMarkerbox(4)
        ReDim yMarkerbox(4)
        If Darstellungsart <> SMITHCHART Then
            y0 = DyUnten + 1

            TxtFormat.Alignment = StringAlignment.Center
            TxtFormat.LineAlignment = StringAlignment.Near
            For j = 0 To maxxIndex
                xpos = DxKoordFeld(j)
                ' Labels within 10 units of either plot edge are skipped, which leaves room for
                ' the start and stop frequencies that are later centred on DxLinks and DxRechts.
                If xpos > DxLinks + 10 And xpos < DxRechts - 10 Then
                    s = xScaletxtFeld(j)
                    G.DrawString(s, Font10, Brushes.Black, xpos, y0, TxtFormat)
                End If
            Next j
        End If

        '------------Werteachse
        Select Case Darstellungsart
            Case WIRKBLIND
                TxtFormat.LineAlignment = StringAlignment.Center
                '------------Widerstand/Blindwiderstand
                'LogSkalenfaktor:
                DyScale = DyLaenge / 4
                x = DxLinks - 1
                xpos = DxRechts + 1
                'Rs
                For j = 0 To 12
                    RLevel = RLine(j)
                    s = CStr(RLevel)
                    y0 = Math.Log10(RLevel) * DyScale
                    yPos = DyUnten - y0
                    TxtFormat.Alignment = StringAlignment.Far
                    G.DrawString(s, Font10, Brushes.Blue, x, yPos, TxtFormat)
                    TxtFormat.Alignment = StringAlignment.Near
                    G.DrawString(s, Font10, FuellFarbeTiefRot, xpos, yPos, TxtFormat)
                Next j
                TxtFormat.Alignment = StringAlignment.Center
                TxtFormat.LineAlignment = StringAlignment.Far
                ' Headers are centred on each plot edge, with their bottom 2 units above DyOben;
                ' the title follows on the same baseline.
                G.DrawString("Rs / Ohm", Font12, Brushes.Blue, DxLinks, DyOben - 2, TxtFormat)
                G.DrawString("|Xs| / Ohm", Font12, FuellFarbeTiefRot, DxRechts, DyOben - 2, TxtFormat)
                UeberschriftDrucken(G, DyOben - 2)
            Case BETRAGPHASE
                TxtFormat.LineAlignment = StringAlignment.Center
                TxtFormat.Alignment = StringAlignment.Far
                'LogSkalenfaktor:
                DyScale = (DyUnten - DyOben) / 4
                x = DxLinks - 1
                'Z in Ohm
                For j = 0 To 12
                    RLevel = RLine(j)
                    s = CStr(RLevel)
                    y0 = Math.Log10(RLevel) * DyScale
                    yPos = DyUnten - y0
                    G.DrawString(s, Font10, Brushes.Blue, x, yPos, TxtFormat)
                Next j
                TxtFormat.Alignment = StringAlignment.Near
                '------------Rechte Werteachse Phasenwinkel
                logscale = (DyUnten - DyOben) / 180
                xpos = DxRechts + 1
                For j = -90 To 90 Step 45
                    yPos = DyUnten - CSng((90 + j) * logscale)
                    s = CStr(j) & "°"
                    G.DrawString(s, Font10, FuellFarbeTiefRot, xpos, yPos, TxtFormat)
                Next j
                '------------Beschriftung Header
                TxtFormat.Alignment = StringAlignment.Center
                TxtFormat.LineAlignment = StringAlignment.Far
                G.DrawString("|Zs| / Ohm", Font12, Brushes.Blue, DxLinks, DyOben - 2, TxtFormat)
                G.DrawString("Phasenwinkel", Font12, FuellFarbeTiefRot, DxRechts, DyOben - 2, TxtFormat)
                UeberschriftDrucken(G, DyOben - 2)
            Case STEHWELLEN
                TxtFormat.Alignment = StringAlignment.Far
                TxtFormat.LineAlignment = StringAlignment.Center
                '------------Werteachse
                '------------SWR
                x = DxLinks - 1
                ' SWRTab supplies the texts and DSWRLine the y positions, indices 0 to 15.
                For j = 0 To 15
                    s = SWRTab(j)
                    yPos = DSWRLine(j)
                    G.DrawString(s, Font10, Brushes.Blue, x, yPos, TxtFormat)
                Next j
                TxtFormat.Alignment = StringAlignment.Center
                TxtFormat.LineAlignment = StringAlignment.Far
                G.DrawString("Stehwellenverhältnis", Font12, Brushes.Blue, DxLinks, DyOben - 2, TxtFormat)
                UeberschriftDrucken(G, DyOben - 2)
            Case VIERPOL_LIN
                TxtFormat.Alignment = StringAlignment.Far
                TxtFormat.LineAlignment = StringAlignment.Center
                'Skalenfaktor
                DyScale = (DyUnten - DyOben) / 10
                x = DxLinks - 1
                For j = 0 To 10
                    ' Step j reads 0.1*j, so the bottom shows 0.0 and the top 1.0.
                    s = VB.Format(0.1 * j, "0.0")
                    yPos = j * DyScale
                    y = DyUnten - yPos
                    G.DrawString(s, Font10, Brushes.Blue, x, y, TxtFormat)
                Next j
                ' The right-hand phase scale comes from VierpolPhasenSkalaDrucken in both
                ' four-pole modes.
                VierpolPhasenSkalaDrucken(G)
                TxtFormat.Alignment = StringAlignment.Center
                TxtFormat.LineAlignment = StringAlignment.Far
                G.DrawString("Amplitudenverhältnis", Font12, Brushes.Blue, DxLinks, DyOben - 2, TxtFormat)
                G.DrawString("Phasenwinkel in Grad", Font12, FuellFarbeTiefRot, DxRechts, DyOben - 2, TxtFormat)
                UeberschriftDrucken(G, DyOben - 2)
            Case VIERPOL_LOG
                TxtFormat.Alignment = StringAlignment.Far
                TxtFormat.LineAlignment = StringAlignment.Center
                'Skalenfaktor
                DyScale = (DyUnten - DyOben) / 12
                x = DxLinks - 1
                For j = 0 To 12
                    ' The line at j = 12 is labelled 0, and each line below it
                    ' reads 6 dB lower.
                    s = CStr(6 * (j - 12))
                    yPos = j * DyScale
                    y = DyUnten - yPos
                    G.DrawString(s, Font10, Brushes.Blue, x, y, TxtFormat)
                Next j
                VierpolPhasenSkalaDrucken(G)
                TxtFormat.Alignment = StringAlignment.Center
                TxtFormat.LineAlignment = StringAlignment.Far
                G.DrawString("Dämpfung (dB)", Font12, Brushes.Blue, DxLinks, DyOben - 2, TxtFormat)
                G.DrawString("Phasenwinkel in Grad", Font12, FuellFarbeTiefRot, DxRechts, DyOben - 2, TxtFormat)
                UeberschriftDrucken(G, DyOben - 2)
        End Select

        '***Position MarkerNr
        ssize = G.MeasureString("Marker 4", Font10)
        ' The gap left open in each box's top edge is exactly as wide as "Marker 4".
        Mwidth = ssize.Width
        '************* Marker *****************************
        MTitle(1) = "Marker 1"
        MTitle(2) = "Marker 2"
        MTitle(3) = "Marker 3"
        MTitle(4) = "Marker 4"

        ssize = G.MeasureString("Amplitude:", Font10)
        ' hhilf is one text line. xShift is the label column width, where labels end right-aligned
        ' and values start left-aligned. yShift is six lines, one title row and five value rows,
        ' and xMMax is the whole box width, sized for a long sample value.
        hhilf = ssize.Height
        ssize = G.MeasureString("Amplitude:", Font10)
        xShift = ssize.Width + 1.5
        yShift = 6 * hhilf
        ssize = G.MeasureString("-j 99999,9 Ohm", Font10)
        xMMax = xShift + ssize.Width + 1.5
        If Darstellungsart <> SMITHCHART Then
            'unten vier Boxen für Marker vorsehen
            xy = (DxRechts - DxLinks - 4 * xMMax) / 3
            ySpacing = xy + xMMax
            For j = 1 To 4
                xMarkerbox(j) = DxLinks + (j - 1) * ySpacing
                yMarkerbox(j) = Dy0 + DHoehe - yShift - 10
            Next j
        Else
            'rechts vier Boxen für Marker vorsehen
            yMMax = (DHoehe - DyFreiSmith - 4 * yShift) / 3
            ySpacing = yMMax + yShift
            For j = 1 To 4
                xMarkerbox(j) = Dx0 + DBreite - xMMax - 17.5
                yMarkerbox(j) = Dy0 + (j - 1) * ySpacing + 17.5
            Next j
        End If
        For j = 1 To 4
            ' The frame stays open on the top edge from x to x1, and the title is drawn in that
            ' gap, vertically centred on the edge.
            x = xMarkerbox(j) + 3
            x1 = x + Mwidth
            x2 = xMarkerbox(j) + xMMax
            y = yMarkerbox(j) + yShift
            'links oberes L
            G.DrawLine(New Pen(Color.Gray, 0.18), x, yMarkerbox(j), xMarkerbox(j), yMarkerbox(j))
            'links senkrecht
            G.DrawLine(New Pen(Color.Gray, 0.18), xMarkerbox(j), yMarkerbox(j), xMarkerbox(j), y)
            'waagrecht
            G.DrawLine(New Pen(Color.Gray, 0.18), xMarkerbox(j), y, x2, y)
            'rechts senkrecht
            G.DrawLine(New Pen(Color.Gray, 0.18), x2, y, x2, yMarkerbox(j))
            'Rechts oberes L
            G.DrawLine(New Pen(Color.Gray, 0.18), x2, yMarkerbox(j), x1, yMarkerbox(j))
            TxtFormat.Alignment = StringAlignment.Near
            TxtFormat.LineAlignment = StringAlignment.Center
            G.DrawString(MTitle(j), Font10, Brushes.Black, x, yMarkerbox(j), TxtFormat)
            ' For example, 14200000 Hz prints as 14.2000 MHz and 455000 Hz as 455.000 kHz, with
            ' the decimal separator taken from the current culture.
            If fM(j) >= 1000000 Then
                yF = VB.Format(fM(j) * 0.000001, "0.0000") & " MHz"
            Else
                yF = VB.Format(fM(j) * 0.001, "0.000") & " kHz"
            End If
            ' Modes whose constant is at most SMITHCHART show resistance, reactance signed as -j
            ' or j, phase scaled by Gradmass, and SWR. The other modes show amplitude, level,
            ' phase in degrees and, in the fifth row, phase in radians.
            If Darstellungsart <= SMITHCHART Then
                yAmpl = VB.Format(RM(j), "0.0") & " Ohm"
                If XM(j) < 0 Then
                    ylevel = "-j " & VB.Format(Math.Abs(XM(j)), "0.0") & " Ohm"
                Else
                    ylevel = "j " & VB.Format(XM(j), "0.0") & " Ohm"
                End If
                yphase = VB.Format(PhiM(j) * Gradmass, "0.0") & " Grad"
                ' Below 10 the SWR keeps two decimals, from 10 upward one.
                If SWRM(j) < 10 Then
                    ysWR = VB.Format(SWRM(j), "0.00")
                Else
                    ysWR = VB.Format(SWRM(j), "0.0")
                End If
                TxtFormat.Alignment = StringAlignment.Far
                G.DrawString("Frequenz:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + hhilf, TxtFormat)
                G.DrawString("Reell:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 2 * hhilf, TxtFormat)
                G.DrawString("Blind:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 3 * hhilf, TxtFormat)
                G.DrawString("Phase:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 4 * hhilf, TxtFormat)
                G.DrawString("SWR:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 5 * hhilf, TxtFormat)
            Else
                yAmpl = VB.Format(AmplM(j), "0.0000")
                ylevel = VB.Format(PegelM(j), "0.0") & " dB"
                yphase = VB.Format(PhaseM(j), "0.0") & " Grad"
                ysWR = VB.Format(PhaseMrad(j), "0.000") & " rad"
                'Zuweisung:
                TxtFormat.Alignment = StringAlignment.Far
                G.DrawString("Frequenz:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + hhilf, TxtFormat)
                G.DrawString("Amplitude:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 2 * hhilf, TxtFormat)
                G.DrawString("Pegel:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 3 * hhilf, TxtFormat)
                G.DrawString("Phase:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 4 * hhilf, TxtFormat)
                G.DrawString("Phase:", Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 5 * hhilf, TxtFormat)
            End If
            TxtFormat.Alignment = StringAlignment.Near
            ' Each value starts at the same x where its right-aligned label ends, one text line
            ' per row below the title.
            G.DrawString(yF, Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + hhilf, TxtFormat)
            G.DrawString(yAmpl, Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 2 * hhilf, TxtFormat)
            G.DrawString(ylevel, Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 3 * hhilf, TxtFormat)
            G.DrawString(yphase, Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 4 * hhilf, TxtFormat)
            G.DrawString(ysWR, Font10, Brushes.Black, xMarkerbox(j) + xShift, yMarkerbox(j) + 5 * hhilf, TxtFormat)
        Next j
        If Darstellungsart <> SMITHCHART Then
            ssize = G.MeasureString("Startfrequenz", Font10)
            yMMax = ssize.Height
            TxtFormat.Alignment = StringAlignment.Center
            TxtFormat.LineAlignment = StringAlignment.Near
            ' Same 1 MHz threshold as the marker frequencies, but three decimals in both units.
            If fStart < 1000000 Then
                yF = VB.Format(fStart / 1000.0, "0.000") & " kHz"
            Else
                yF = VB.Format(fStart / 1000000.0, "0.000") & " MHz"
            End If
            y = DyUnten + 3
            y1 = y + yMMax
            ' Start and stop texts are centred under the plot edges, with the value above its
            ' caption; the stop block sits one unit higher than the start block.
            G.DrawString(yF, Font10, Brushes.Black, DxLinks, y, TxtFormat)
            G.DrawString("Startfrequenz", Font10, Brushes.Black, DxLinks, y1, TxtFormat)
            If fStop < 1000000 Then
                yF = VB.Format(fStop / 1000.0, "0.000") & " kHz"
            Else
                yF = VB.Format(fStop / 1000000.0, "0.000") & " MHz"
            End If
            y = DyUnten + 2
            y1 = y + yMMax
            G.DrawString(yF, Font10, Brushes.Black, DxRechts, y, TxtFormat)
            G.DrawString("Stop-Frequenz", Font10, Brushes.Black, DxRechts, y1, TxtFormat)
            ' Length and cable type sit at one and two thirds of the plot width on the stop
            ' caption's row; each label ends and its value begins at the same x.
            x = DxLinks + (DxRechts - DxLinks) / 3
            TxtFormat.Alignment = StringAlignment.Far
            G.DrawString("Leitungslänge: ", Font10, Brushes.Black, x, y1, TxtFormat)
            TxtFormat.Alignment = StringAlignment.Near
            G.DrawString(VB.Format(lGeometr, "0.00") & " m", Font10, Brushes.Black, x, y1, TxtFormat)

            x = DxLinks + 2 * (DxRechts - DxLinks) / 3
            ' The cable name shown is the ComboBox1 entry at index CableNo.
            yF = CStr(ComboBox1.Items(CableNo))
            TxtFormat.Alignment = StringAlignment.Far
            G.DrawString("Leitungstyp: ", Font10, Brushes.Black, x, y1, TxtFormat)
            TxtFormat.Alignment = StringAlignment.Near
            G.DrawString(yF, Font10, Brushes.Black, x, y1, TxtFormat)
        Else
            ssize = G.MeasureString("Startfrequenz", Font10)
            yMMax = ssize.Height
            TxtFormat.Alignment = StringAlignment.Far
            TxtFormat.LineAlignment = StringAlignment.Near
            ' Right-aligned texts end 3 units left of the marker box column.
            x = Dx0 + DBreite - xMMax - 17.5 - 3
            If fStart < 1000000 Then
                yF = VB.Format(fStart / 1000.0, "0.000") & " kHz"
            Else
                yF = VB.Format(fStart / 1000000.0, "0.000") & " MHz"
            End If
            y = Dy0 + 17.5
            y1 = y + yMMax
            G.DrawString("Startfrequenz", Font10, Brushes.Black, x, y, TxtFormat)
            G.DrawString(yF, Font10, Brushes.Black, x, y1, TxtFormat)

            If fStop < 1000000 Then
                yF = VB.Format(fStop / 1000.0, "0.000") & " kHz"
            Else
                yF = VB.Format(fStop / 1000000.0, "0.000") & " MHz"
            End If
            ' The stop block starts two lines below the start value.
            y = y1 + 2 * yMMax
            y1 = y + yMMax
            G.DrawString("Stop-Frequenz", Font10, Brushes.Black, x, y, TxtFormat)
            G.DrawString(yF, Font10, Brushes.Black, x, y1, TxtFormat)

            ' Built from the bottom upward: with LineAlignment Far the cable name's bottom sits
            ' 17.5 units above the page area's bottom, its caption one line higher, and the line
            ' length two lines above that caption.
            y = Dy0 + DHoehe - 17.5
            y1 = y - yMMax
            yF = CStr(ComboBox1.Items(CableNo))
            TxtFormat.LineAlignment = StringAlignment.Far
            G.DrawString(yF, Font10, Brushes.Black, x, y, TxtFormat)
            G.DrawString("Leitungstyp", Font10, Brushes.Black, x, y1, TxtFormat)

            y = y1 - 2 * yMMax
            y1 = y - yMMax
            TxtFormat.LineAlignment = StringAlignment.Far
            G.DrawString(VB.Format(lGeometr, "0.00") & " m", Font10, Brushes.Black, x, y, TxtFormat)
            G.DrawString("Leitungslänge", Font10, Brushes.Black, x, y1, TxtFormat)
        End If


    End Sub
#End Region

End Class
