' Prints and redraws a measurement chart, handles form, timer and serial-port events, and runs the
' menu actions for connecting to the measuring device, reading and saving curve files, and
' printing. The print helpers draw onto a passed Graphics using shared layout fields such as
' DxLinks, DxRechts, DyOben and DyUnten, and Darstellungsart chooses between the line-chart views
' and the Smith chart. GrafikAktualisieren is the common repaint path, called from Paint, Timer5,
' EndPrint, menu drop-down closing and the file actions. Timer5 and PaintFlag work together:
' printing sets PaintFlag and arms Timer5 at 10000 ms, and that tick clears PaintFlag so later
' Paint events only schedule a delayed redraw. Reading a curve file fills the per-point
' measurement arrays, redraws, and then starts Timer1 in DATEIBETRIEB mode.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Drawing.Printing


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "   Drucken"

    '************************************************************************
    '*                                                                      *
    '*      Zeichnungselemente auf dem Druckermedium ausgeben               *
    '*                                                                      *
    '************************************************************************

    Private Sub UeberschriftDrucken(ByVal G As Graphics, ByVal y0 As Single)

        ' Prints the header line centred at DxMitte, y0. In file mode the header is the form's
        ' Text. For the line-chart views it is shortened to the bare file name when it would not
        ' fit. In live mode a timestamp of the moment of printing is printed instead.
        Dim pos As Integer, fn As String
        Dim b As String

        If Timer1Zeiger = DATEIBETRIEB Then            ' Daten-Überschrift

            'des Ausdruck der Kopfzeile für jede Auflösung bereitstellen
            'den Pfad und Namen nicht ausdrucken sondern nur den Name 

            If Darstellungsart <> SMITHCHART Then

                Dim xhs As Single          ' Haupstring-Breite
                Dim xss As Single          ' summierte Splitterbreite
                Dim ss As SizeF


                ' Compares the header width with the chart width DxLaenge, less half the width of
                ' the reference label "Stehwellenverhältnis" and 10 more units.
                ss = G.MeasureString(Text, Font12)

                xhs = ss.Width          ' Stringbreite im Grafikformat
                ss = G.MeasureString("Stehwellenverhältnis", Font12)
                xss = ss.Width

                If xhs > DxLaenge - xss / 2 - 10 Then

                    ' Scans Dateiname backward for the last "\"; pos ends one before it, so
                    ' Substring(pos + 2) starts just after it. "C:\x\kurve.txt" stops with pos = 3
                    ' and yields "kurve.txt".
                    pos = Len(Dateiname) - 1

                    Do
                        b = Dateiname.Substring(pos, 1)
                        pos = pos - 1
                    Loop Until b = "\" Or pos <= 0

                    b = Dateiname.Substring(pos + 2)
                    G.DrawString("zeige: " & b, Font12, Brushes.Black, DxMitte, y0, txtFormat)

                Else
                    G.DrawString(Text, Font12, Brushes.Black, DxMitte, y0, txtFormat)
                End If

            Else
                G.DrawString(Text, Font12, Brushes.Black, DxMitte, y0, txtFormat)
            End If

        Else
            ' Live data has no file name, so the current date and time identify the printout.
            fn = "Live-Daten vom Messgerät; Datum:  " & Format(Date.Now, "d/MMM/yyyy  H:mm") & "Uhr"
            G.DrawString(fn, Font12, Brushes.Black, DxMitte, y0, txtFormat)
        End If

    End Sub


    ''' <summary>
    ''' Draws the phase scale on the right edge of the four-port views: one tick per 45-degree step
    ''' from Phi_top downward, with a crimson label on selected ticks.
    ''' </summary>
    Private Sub VierpolPhasenSkalaDrucken(ByVal G As Graphics)

        Dim Pintervall, Vintervall, LaufRest As Integer
        Dim Phi_Aufloesung As String

        Dim DyPhi As Single
        Dim k As Integer

        ' txtFormat is a shared field, so these alignments remain in effect for later DrawString
        ' calls that do not set their own.
        txtFormat.Alignment = StringAlignment.Near
        txtFormat.LineAlignment = StringAlignment.Center

        ' Pintervall is the number of tick steps in the phase range, rounded by CInt, and it also
        ' sets the loop count.
        Pintervall = CInt(((Phi_top - Phi_bot) * EinsDurch45))

        ' DyScale is pixels per degree, so each 45-degree step spans DyPhiDelta / Pintervall. With
        ' Pintervall 6 that is one sixth of DyPhiDelta. A zero range falls back to 360 degrees,
        ' which avoids a division by zero and leaves a single tick at k = 0.
        If Pintervall <> 0 Then
            DyScale = DyPhiDelta / (Pintervall * 45)
        Else
            DyScale = DyPhiDelta / 360
        End If

        DyPhiMax = (DyOben + 3)

        ' Ticks run from DyPhiMax, which sits 3 units below DyOben, down to DyPhiMax + DyPhiDelta.
        ' That matches the phase mapping used by KurveDrucken and MarkerDrucken.
        For k = 0 To Pintervall
            DyPhi = DyPhiMax + (k * 45 * DyScale)            ' aktuelles Phi-Maximum in Bildschirm-Punkte

            ' Label density thins out as the range grows. Below 8 steps every tick is labelled, up
            ' to 24 steps every second tick, and above that every fourth, so labels do not
            ' overlap.
            If Pintervall < 8 Then
                LaufRest = 0
            ElseIf Pintervall <= 24 Then
                Vintervall = k \ 2
                LaufRest = k Mod 2
            Else
                Vintervall = k \ 4
                LaufRest = k Mod 4
            End If

            If LaufRest = 0 Then
                ' Labels count down from the top value. With Phi_top 0 they read 0, -45, -90 and
                ' so on. Labelled ticks are 4 units long and unlabelled ones 2.
                Phi_Aufloesung = CStr(Phi_top - 45 * k)

                G.DrawLine(New Pen(Color.Gray, 0.35), DxRechts + 1, DyPhi, DxRechts + 5, DyPhi)
                G.DrawString(Phi_Aufloesung, Font10, Brushes.Crimson, DxRechts + 6, DyPhi, txtFormat)
            Else
                G.DrawLine(New Pen(Color.Gray, 0.35), DxRechts + 1, DyPhi, DxRechts + 3, DyPhi)
            End If
        Next k


    End Sub


    ''' <summary>
    ''' Draws the measured curve. In the line-chart views each point k from 0 to MaxPoint is mapped
    ''' to a blue primary value (YP1) and a dark-red secondary value (YP2). In the Smith view the
    ''' reflection coefficient is plotted in polar form. Each point is joined by a line to the
    ''' previous one.
    ''' </summary>
    Private Sub KurveDrucken(ByVal G As Graphics)


        Dim XP1, XP2, YP0, YP1, YP2, YP3 As Single
        Dim k As Integer
        Dim RB As Double

        Dim DyPhi As Single
        Dim DeltaPhi As Single


        If Darstellungsart <> SMITHCHART Then

            'zukünftig neu darzustellen

            ' Wirk- und Blindwiderstand und in dB Skala die SWR darstellen

            For k = 0 To MaxPoint
                ' The scale is recomputed for every point from the current canvas bounds. Each
                ' view maps its quantity to pixels in its own way.
                Select Case Darstellungsart
                    Case WIRKBLIND
                        'Widerstand
                        DyScale = 0.25 * (DyUnten - DyOben)

                        ' Four decades over the canvas height, with 1 ohm on the bottom edge. 100
                        ' ohms is log10 = 2, which puts it halfway up.
                        YP1 = DyUnten - CSng(Math.Log10(Wirkwiderstand(k)) * DyScale)
                        RB = Math.Abs(Blindwiderstand(k))
                        ' The magnitude is floored at 0.1 so Log10 stays finite. That maps to one
                        ' decade below the bottom, and the clamp below pulls it back onto the
                        ' bottom edge.
                        If RB < 0.1 Then RB = 0.1               ' 0.1 ist der Platzhalter für RB = 0
                        YP2 = DyUnten - CSng(Math.Log10(RB) * DyScale)

                    Case BETRAGPHASE
                        'Impedanz Skala
                        DyScale = (DyUnten - DyOben) / 4

                        YP1 = DyUnten - CSng(Math.Log10(Scheinwiderstand(k)) * DyScale)
                        RB = Math.Abs(Phase(k))
                        If RB < 0.1 Then RB = 0.1          ' 0.1 ist der Platzhalter für RB = 0
                        ' Phase in radians is shifted by pi/2, so -pi/2 lands on the bottom edge
                        ' and the values rise by DPhiScale per radian.
                        YP2 = DyUnten - CSng((1.5707963267948966 + Phase(k)) * DPhiScale)

                    Case STEHWELLEN
                        'SWR-Skala
                        DSWRScale = (DyUnten - DyOben)

                        ' The reflection magnitude runs linearly from 0 on the bottom edge to 1 on
                        ' the top edge.
                        YP1 = DyUnten - CSng(r_Betr(k)) * DSWRScale

                    Case VIERPOL_LIN
                        ' VNA 4-Pol Normalansicht
                        DyScale = DyUnten - DyOben

                        ' Linear amplitude from 0 at the bottom to 1 at the top.
                        YP1 = DyUnten - CSng(Amplitude(k) * DyScale)               ' aktueller Amplituden-Punkt

                        ' DyPhi is pixels per degree. YP2 works out to DyPhiMax + (Phi_top -
                        ' phase) * DyPhi, so Phi_top sits at DyPhiMax and Phi_bot sits DyPhiDelta
                        ' lower.
                        DyPhi = DyPhiDelta / (Phi_top - Phi_bot)                  ' Skalierung der Phasen-Funktion
                        DyPhiMax = (DyOben + 3)
                        DeltaPhi = DyPhiMax + CSng(Math.Round(Phi_top * DyPhi))         ' Nullpunkt der Y-Skala
                        YP2 = DeltaPhi - CSng(VNAPhase(k) * DyPhi)               ' aktueller Phasen-Punkt

                    Case VIERPOL_LOG
                        ' VNA 4-Pol:  Ansicht standard
                        DyScale = (DyUnten - DyOben) / 72

                        ' Amplitude in dB, with 0 dB on the top edge and 72 dB over the canvas
                        ' height. An amplitude of 0.1 is -20 dB and lands 20/72 of the height
                        ' below the top.
                        YP1 = DyOben - CSng(20 * Math.Log10(Amplitude(k)) * DyScale)               ' aktueller Amplituden-Punkt

                        DyPhi = DyPhiDelta / (Phi_top - Phi_bot)                  ' Skalierung der Phasen-Funktion
                        DyPhiMax = (DyOben + 3)
                        DeltaPhi = DyPhiMax + CSng(Math.Round(Phi_top * DyPhi))           ' Nullpunkt der Y-Skala

                        YP2 = DeltaPhi - CSng(VNAPhase(k) * DyPhi)           ' aktueller Phasen-Punkt

                End Select                                  ' Skala------------------------------

                ' Both values are clamped into the canvas, so out-of-range or floored points run
                ' along an edge instead of leaving the chart.
                If YP1 > DyUnten Then
                    YP1 = DyUnten
                ElseIf YP1 < DyOben Then
                    YP1 = DyOben
                End If


                If YP2 > DyUnten Then
                    YP2 = DyUnten
                ElseIf YP2 < DyOben Then
                    YP2 = DyOben
                End If

                ' Bildschirm-Zeichnung
                XP2 = DxLinks + CSng(k * DxZoom)

                ' Point 0 only sets the start values. Lines are drawn from k = 1 on, from the
                ' previous point (XP1, YP0/YP3) to the current one. XP2 advances by DxZoom per
                ' point.
                If k = 0 Then
                    XP1 = DxLinks

                Else
                    ' The SWR view has no secondary curve, so only the blue line is drawn.
                    If Darstellungsart <> STEHWELLEN Then

                        '                         dunkelrot (dunkelgrün)
                        'alten Blindwiderstand in Grafik ausgeben---------von XP1,YP3 nach XP2,YP2
                        Using Stift As New Pen(FarbeTiefRot, 0.7)
                            G.DrawLine(Stift, XP1, YP3, XP2, YP2)
                        End Using

                    End If


                    'aktuellen Wirkwiderstand in Grafik ausgeben-------  von XP1, YP0 nach XP2,YP1

                    Using Stift As New Pen(Color.Blue, 0.7)
                        G.DrawLine(Stift, XP1, YP0, XP2, YP1)
                    End Using

                    XP1 = XP2

                End If                                        ' Bildschirmzeichnung-----------------

                ' The current Y values become the start of the next segment.
                YP0 = YP1               ' aktuellen Nach alt-Wert übergeben
                YP3 = YP2

            Next k

        Else

            ' Smith view: angle r_Phi(k) and radius r_Betr(k) * DSmith_r around the chart centre.
            For k = 0 To MaxPoint
                ' Smith-Diagramm zeichnen

                XP2 = CSng(DxMitte + DSmith_r * r_Betr(k) * Math.Cos(r_Phi(k)))
                ' Screen Y grows downward, so the sine term is subtracted to put positive angles
                ' above the centre.
                YP2 = Dy0 + DyMitte - CSng(DSmith_r * r_Betr(k) * Math.Sin(r_Phi(k)))

                ' The Integer k is converted to Boolean, so the first point only stores its
                ' coordinates and every later point is joined to the previous one.
                If k Then
                    '                             blau
                    Using Stift As New Pen(Color.Blue, 0.7)
                        G.DrawLine(Stift, XP1, YP3, XP2, YP2)
                    End Using
                End If

                XP1 = XP2                                       ' aktuellen Nach alt-Wert übergeben
                YP3 = YP2

            Next k
        End If               ' alle außer Smith

    End Sub


    ''' <summary>
    ''' Draws the four markers as small black triangles with their number. In the line-chart views
    ''' each marker gets one triangle on the primary curve and, except for SWR, one on the secondary
    ''' curve. In the Smith view the triangle sits at the marker's reflection point.
    ''' </summary>
    Private Sub MarkerDrucken(ByVal G As Graphics)

        Dim LX As Single, YMini, YMmini As Single     ' Marker Strich
        Dim Linear As Single
        Dim DyPhi As Single
        Dim DeltaPhi As Single
        Dim ym, m As Integer
        Dim rx As Single
        Dim LXL, LXR, YM4, YM4m As Single
        Dim HeightofText As Single


        ' The height of one digit decides whether a marker number still fits above the canvas top.
        HeightofText = G.MeasureString("2", Font10).Height
        txtFormat.Alignment = StringAlignment.Center
        txtFormat.LineAlignment = StringAlignment.Far

        ' Markernoten zeichnen----------------------------------
        If Darstellungsart <> SMITHCHART Then

            ' Marker Y values use the same scales as KurveDrucken, applied to the per-marker
            ' arrays indexed 1 to 4.
            For ym = 1 To 4
                Select Case Darstellungsart
                    Case WIRKBLIND

                        'Widerstand-------------------------

                        DyScale = (DyUnten - DyOben) / 4


                        YMini = DyUnten - CSng(Math.Log10(RM(ym)) * DyScale)
                        YMmini = DyUnten - CSng(Math.Log10(XMabs(ym)) * DyScale)


                    Case BETRAGPHASE
                        'Impedanz---------------------------
                        DyScale = (DyUnten - DyOben) / 4


                        YMini = DyUnten - CSng(Math.Log10(ZM(ym)) * DyScale)
                        YMmini = DyUnten - CSng((1.5707963267948966 + PhiM(ym)) * DPhiScale)


                    Case STEHWELLEN

                        'SWR-------------------------------

                        DSWRScale = (DyUnten - DyOben)

                        ' The marker SWR is turned back into a reflection magnitude. SWR 3 gives
                        ' (3-1)/(3+1) = 0.5, which is halfway up the canvas.
                        rx = CSng((SWRM(ym) - 1) / (SWRM(ym) + 1))
                        YMini = DyUnten - rx * DSWRScale
                        YMmini = DyUnten

                    Case VIERPOL_LIN
                        ' VNA 4-Pol Normalansicht
                        DyScale = DyUnten - DyOben

                        ' The same linear and phase mappings as the curve, so each marker sits on
                        ' its trace.
                        YMini = DyUnten - CSng(AmplM(ym) * (DyScale))     ' Ordinateneinheit[Amplitude] -> Pixel

                        DyPhi = DyPhiDelta / (Phi_top - Phi_bot)          ' Skalierung der Phasen-Funktion
                        DyPhiMax = (DyOben + 3)
                        DeltaPhi = DyPhiMax + Phi_top * DyPhi             ' Nullpunkt der Y-Skala

                        YMmini = DeltaPhi - CSng(PhaseM(ym) * (DyPhi))            ' Ordinateneinheit[Phasenwert] -> Pixel

                    Case VIERPOL_LOG
                        ' VNA 4-Pol:  Ansicht standard
                        DyScale = (DyUnten - DyOben) / 72

                        ' PegelM is already in dB, so no 20*Log10 is applied here, unlike the
                        ' curve.
                        YMini = DyOben - CSng((PegelM(ym)) * DyScale)     ' Ordinateneinheit[Amplitude] -> Pixel

                        DyPhi = DyPhiDelta / (Phi_top - Phi_bot)        ' Skalierung der Phasen-Funktion
                        DyPhiMax = (DyOben + 3)
                        DeltaPhi = DyPhiMax + Phi_top * DyPhi             ' Nullpunkt der Y-Skala

                        YMmini = DeltaPhi - CSng(PhaseM(ym) * (DyPhi))            ' Ordinateneinheit[Phasenwert] -> Pixel

                End Select

                ' The same clamping as the curve keeps the triangles inside the canvas.
                If YMini > DyUnten Then
                    YMini = DyUnten
                ElseIf YMini < DyOben Then
                    YMini = DyOben
                End If


                If YMmini > DyUnten Then
                    YMmini = DyUnten
                ElseIf YMmini < DyOben Then
                    YMmini = DyOben
                End If

                ' Bildschirm-Zeichnung Marker
                ' alten Marker-Strich löschen,
                ' alte Markerziffern löschen,
                ' neuen Marker-Strich zeichnen,
                ' neue Markerziffern zeichnen.

                Select Case ym
                    Case 1
                        ' The horizontal position is the scroll bar's fraction of its maximum. A
                        ' value of 500 with maximum 1000 gives 0.5, which puts the marker in the
                        ' middle of the chart width.
                        Linear = CSng(HScrollBar1.Value / HScrollBar1.Maximum)
                    Case 2
                        Linear = CSng(HScrollBar2.Value / HScrollBar2.Maximum)
                    Case 3
                        Linear = CSng(HScrollBar3.Value / HScrollBar3.Maximum)
                    Case 4
                        Linear = CSng(HScrollBar4.Value / HScrollBar4.Maximum)
                End Select

                LX = DxLinks + Linear * (DxRechts - DxLinks)

                ' The triangle's tip is at (LX, YM4) on the curve. Its base is 2.25 units higher
                ' and 3 units wide, and it is kept from rising above DyOben.
                LXL = LX + 1.5
                LXR = LX - 1.5

                YM4 = YMini
                YM4m = YM4 - 2.25
                If YM4m < DyOben Then YM4m = DyOben


                '                                                               schwarz
                Using Stift As New Pen(Color.Black, 0.35)
                    G.DrawLine(Stift, LX, YM4, LXL, YM4m)
                    G.DrawLine(Stift, LXL, YM4m, LXR, YM4m)
                    G.DrawLine(Stift, LXR, YM4m, LX, YM4)
                End Using

                ' The number is drawn only when the triangle lies fully inside the chart
                ' horizontally and the text fits below DyOben. The Center/Far alignment centres it
                ' on LX with its bottom on the triangle base.
                If LX - 1.5 > DxLinks And LX + 1.5 < DxRechts And YM4m - HeightofText > DyOben Then
                    G.DrawString(CStr(ym), Font10, Brushes.Black, LX, YM4m, txtFormat)
                End If

                ' The second triangle marks the secondary curve at the same X position.
                If Darstellungsart <> STEHWELLEN Then
                    YM4 = YMmini
                    YM4m = YM4 - 2.25
                    If YM4m < DyOben Then YM4m = DyOben

                    '                                                               schwarz
                    Using Stift As New Pen(Color.Black, 0.35)
                        G.DrawLine(Stift, LX, YM4, LXL, YM4m)
                        G.DrawLine(Stift, LXL, YM4m, LXR, YM4m)
                        G.DrawLine(Stift, LXR, YM4m, LX, YM4)
                    End Using

                    If LX - 1.5 > DxLinks And LX + 1.5 < DxRechts And YM4m - HeightofText > DyOben Then
                        G.DrawString(CStr(ym), Font10, Brushes.Black, LX, YM4m, txtFormat)
                    End If

                End If         ' unterer Marker

            Next ym         ' Marker

        Else

            ' Smith markers use Dx0 + DxMitte as the horizontal centre. Neither the triangles nor
            ' the labels are clipped.
            For m = 1 To 4

                LX = Dx0 + DxMitte + CSng(DSmith_r * (rM_Betr(m)) * Math.Cos(rM_Phi(m)))
                YM4 = Dy0 + DyMitte - CSng(DSmith_r * (rM_Betr(m)) * Math.Sin(rM_Phi(m)))

                LXL = LX + 1.5
                LXR = LX - 1.5
                YM4m = YM4 - 2.25


                Using Stift As New Pen(Color.Black, 0.35)
                    G.DrawLine(Stift, LX, YM4, LXL, YM4m)
                    G.DrawLine(Stift, LXL, YM4m, LXR, YM4m)
                    G.DrawLine(Stift, LXR, YM4m, LX, YM4)
                End Using


                G.DrawString(CStr(m), Font10, Brushes.Black, LX, YM4m, txtFormat)


            Next m

        End If

    End Sub


#End Region    'Drucken



#Region "   Ereignisse ----------------------------------------------------------------"


    ''' <summary>
    ''' Stores the settings under Schluessel in the current user's registry, then closes the serial
    ''' port.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        RegKey = Registry.CurrentUser.CreateSubKey(Schluessel)
        RegKey.SetValue("Projektpfad", Projektpfad)
        RegKey.SetValue("Darstellungsart", Darstellungsart)
        ' Marker positions are saved only while a device connection exists.
        If Schnittstelle_gefunden = True Then
            RegKey.SetValue("Marker1", Marker1Rel)
            RegKey.SetValue("Marker2", Marker2Rel)
            RegKey.SetValue("Marker3", Marker3Rel)
            RegKey.SetValue("Marker4", Marker4Rel)
        End If

        RegKey.Close()

        ' Any error from closing the port is ignored, so closing the form is never blocked by it.
        Try
            Me.SerialPort1.Close()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Repaints the whole form. It fills the background, draws the frames, clears the canvas or the
    ''' Smith circle, then draws axis, grid, labels and marker boxes on top. The fills must come
    ''' first, because they erase the old curve.
    ''' </summary>
    Public Sub GrafikAktualisieren()

        ' füllen
        Grafik.FillRectangle(Brush:=FuellFarbeLeichtGrau, x:=0, y:=0, width:=Width, height:=Height)      ' wenn maximiert

        Raender3D(Randli, Randob, Randre, Randun)        'Rahmen um den Hintergrund zeichnen

        If Darstellungsart <> SMITHCHART Then
            ' alle außer Smith

            Raender3D(xLinks, yOben, xRechts, yUnten)     ' Rahmen um die Leinwand zeichnen

            'Leinwand  füllen
            ' füllen (alte Kurve löschen)
            Grafik.FillRectangle(Brush:=FuellFarbeLeinwand, x:=xLinks, y:=yOben - 1, width:=xLaenge + 1, Height:=yLaenge + 2)

        Else

            ' füllen (alte Kurve löschen)
            Grafik.FillEllipse(Brush:=FuellFarbeLeinwand, x:=xMitte - Smith_r, y:=yMitte - Smith_r, width:=Smith_D, Height:=Smith_D)

        End If

        ' The frequency axis is computed before the grid and labels that depend on it.
        FrequenzachseBerechnen()                    ' Frequenz-Achse berechnen und Beschriftung ausgeben
        HilfslinienZeichnen()                       ' Grafikgitter und hellste horizontale Hilfslinien zeichnen
        DiagrammBeschriften()                       ' Kopfzeile und Messgrößen-Beschriftung 
        MarkerboxLabels()
        ' Zweitbild is cleared on every full repaint.
        Zweitbild = False

    End Sub

    '"Paint-> erzeugt eine Zwangsausgabe, wenn z.B. ein Kurvendiagramm 
    ' aus dem Cache geholt wird
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' PaintFlag is cleared by the 10000 tick of Timer5; after that, Paint schedules the
        ' delayed redraw of Timer5 instead, for an area a menu, list or dialog uncovered.
        If PaintFlag Then
            GrafikAktualisieren()
        Else
            ' Timer5 restarts with whatever Interval it last had. That is 200 ms after an Alt
            ' press and 10000 ms after the print menu.
            Timer5.Start()
        End If

    End Sub

    ''' <summary>
    ''' Schedules a redraw 200 ms after the first Alt press. ZweitBetaetigung blocks further presses
    ''' while it is set.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.Alt = True And ZweitBetaetigung = False Then
            ZweitBetaetigung = True
            Timer5.Interval = 200
            Timer5.Start()
        End If

    End Sub


    'Verzögertes Aktualisieren der Kurve, damit die Kurve an einem Stück geschrieben werden kann
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        ' Stopping first makes Timer5 a one-shot, so each Start causes exactly one redraw.
        Timer5.Stop()

        ' timer5.Interval()=10000 ist Hinweisaufforderung, die Grafik NICHT zu aktualisieren
        If Timer5.Interval = 10000 Then
            ' Only the 10000 ms tick armed by the print menu switches Paint over to delayed
            ' redraws.
            PaintFlag = False
        End If

        GrafikAktualisieren()

    End Sub

    ''' <summary>
    ''' Restores the screen chart once the print job has finished.
    ''' </summary>
    Private Sub PrintDocument1_EndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        GrafikAktualisieren()
    End Sub

    'Kopfdaten bei gefülltem Buffer löschen
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' DataReceived runs on a worker thread. When more than 4031 bytes are waiting, the whole
        ' input buffer is dropped and FirstPage is reset.
        If SerialPort1.BytesToRead() > 4031 Then
            SerialPort1.DiscardInBuffer()
            FirstPage = False
        End If
    End Sub

    'Suche-Animierung "Suche nach Schnittstelle" blinken lassen
    Private Sub Timer6_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        ' Each tick toggles Label47, which makes the search notice blink.
        ProgressbarCntr = Not ProgressbarCntr
        If ProgressbarCntr Then
            Me.Label47.Show()
        Else
            Me.Label47.Hide()
        End If

    End Sub

#End Region 'Ereignisse

#Region "   Menü-Ereignisse"

    ''' <summary>
    ''' Toggles the connection. When disconnected, it starts a port search through Timer1. When
    ''' connected, it stops the timers, closes the port, saves the settings and resets the controls.
    ''' </summary>
    Private Sub VerbindenMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerbindenMenuItem1.Click
        SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen"
        Schnittstellenwahl = False                ' Flag zurücksetzen

        If Schnittstelle_gefunden = False Then    ' diejenige Schnittstelle wählen, die mit dem FA-VA-Gerät verbunden sein soll-----------
            Call BedienelementeStatus(0)
            PortKandidatGefunden = False
            FirstPage = False
            Zweitbild = False
            PortScan = 0

            Ports = System.IO.Ports.SerialPort.GetPortNames()     ' Die Port-Namen der vorhandenen serielle ports bestimmen

            If Ports.Length > 0 Then
                ' RegKey must already refer to an open key here. A missing "PortName" value gives
                ' "", which matches no port.
                RegPortName = CStr(RegKey.GetValue("PortName", ""))

                PortZeiger = -1
                Dim PortFound As Boolean = False

                ' Finds the saved port among the current ports. With Ports {"COM1","COM3"} and
                ' "COM3" saved, PortZeiger ends at 1. With "COM7" saved, the loop stops at the
                ' last index and PortZeiger is reset to 0.
                Do              ' Wenn frühere Verbindung mit dem FA-VA ausgewiesen wurde und jetzt eine solche Schnittstelle verfügbar ist ...
                    PortZeiger = PortZeiger + 1
                    PortName = Ports(PortZeiger)
                    If RegPortName = PortName Then
                        PortFound = True
                    End If
                Loop Until PortFound Or PortZeiger = Ports.Length - 1
                If Not PortFound Then PortZeiger = 0            ' ... dann diese Schnittstelle wählen, sonst die erste Schnittstelle anbieten

                ListBox1.Items.Clear()          ' ComboBox der Schnittstellen-Liste löschen
                ListBox1.Show()
                ' Timer1 drives the port search in PORTSUCHE mode, starting from PortZeiger.
                Timer1Zeiger = PORTSUCHE
                Timer1.Interval = 50
                Timer1.Start()

            Else            'keine Schnittstelle zu verwenden (vorhanden)
                MsgBox("keine COM-Schnittstelle gefunden!")
            End If

        Else           ' Verbindung mit Schnittstelle abbauen-------------------------------------------------
            ' Both timers stop before the port closes, so they no longer use it.
            Timer1.Stop()
            Timer4.Stop()

            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                MsgBox("Schnittstelle " & SerialPort1.PortName & " ist schon geschlossen!")
            End If
            Schnittstelle_gefunden = False

            ' The same settings as FormClosing are written, including the markers, since a
            ' connection existed.
            RegKey = Registry.CurrentUser.CreateSubKey(Schluessel)
            RegKey.SetValue("Projektpfad", Projektpfad)
            RegKey.SetValue("Darstellungsart", Darstellungsart)
            RegKey.SetValue("Marker1", Marker1Rel)
            RegKey.SetValue("Marker2", Marker2Rel)
            RegKey.SetValue("Marker3", Marker3Rel)
            RegKey.SetValue("Marker4", Marker4Rel)

            VerbindenMenuItem1.Text = "mit Messgerät verbinden"
            Text = "FA-VA Mk3:   Keine Daten"
            FirstPage = False

            Call BedienelementeStatus(0)
            MarkerfLag = False

        End If

    End Sub

    Private Sub DateiEinlesenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateiEinlesenMenuItem.Click

        Dim k As Integer
        Dim SeparatorZeiger, Feldindex As Integer
        Dim Fi As Double
        Dim FileElement(0 To 4) As String
        Dim Pruefsumme As Boolean

        ' aus dem Grafikformat zurück in das Excel- zw. Numbers-DezimalFormat wandeln:
        SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen"
        Schnittstellenwahl = False                      ' Flag zurücksetzen

        ListBox1.Items.Clear()                      ' COM- Auswahl löschen
        ListBox1.Hide()

        OpenFileDialog1.InitialDirectory = Projektpfad
        Dateiname = ""         'neuen Projekt-Namen initialisieren
        ' A file is read only when the dialog is confirmed and the file exists. A cancelled
        ' dialog keeps the name of the file read before.
        Dim Bestaetigt As Boolean = (OpenFileDialog1.ShowDialog() = DialogResult.OK)

        Dateiname = OpenFileDialog1.FileName

        If Bestaetigt And My.Computer.FileSystem.FileExists(Dateiname) Then


            'Einlesevorgang -> Import -> Geräte-Parametrierung aus  KurvenDatei in den Parameterbaum
            Dim file As StreamReader

            file = New StreamReader(Dateiname)

            Try

                FileElement(0) = file.ReadLine           ' erste Zeile herauslesen und Merkmal prüfen


                ' Any other first line rejects the file without changing the data.
                If FileElement(0).StartsWith("PELDERIX-VA_Mk3 - Kurvendatei") Then


                    Pruefsumme = False

                    FileElement(0) = file.ReadLine       ' Marker-Angaben löschen

                    FileElement(0) = file.ReadLine       ' Prüfsumme als zusammengesetzes Datum erkennen

                    ' The third line's first field is kept in FileElement(1), which the field loop
                    ' overwrites on the next line.
                    SeparatorZeiger = FileElement(0).IndexOf(";")
                    If SeparatorZeiger > 0 Then
                        FileElement(1) = FileElement(0).Substring(0, SeparatorZeiger)           ' erstes Feld

                    ElseIf Len(FileElement(0)) > 0 Then
                        FileElement(1) = FileElement(0)             '... müßte die Prüfsumme sein
                    End If


                    Do While file.Peek <> -1                    'noch nicht am Ende angelangt?
                        FileElement(0) = file.ReadLine          ' Satz

                        ' The decimal separator is switched to the one chosen by Dezimalkomma
                        ' before the fields are converted by CInt, CDbl and CSng.
                        If Dezimalkomma Then
                            FileElement(0) = FileElement(0).Replace(".", ",")
                        Else
                            FileElement(0) = FileElement(0).Replace(",", ".")
                        End If

                        Feldindex = 0
                        FileElement(1) = ""
                        FileElement(2) = ""
                        FileElement(3) = ""
                        FileElement(4) = ""


                        ' Splits on ";" into FileElement(1) to (4). "12;3500000;50,2;-3,1" gives
                        ' 12, 3500000, 50,2 and -3,1. A leading or doubled ";" ends the line. A
                        ' fifth field exceeds the array and raises an exception, which the Catch
                        ' reports.
                        Do While Len(FileElement(0)) > 0                        ' Felder abarbeiten
                            SeparatorZeiger = FileElement(0).IndexOf(";")

                            Feldindex = Feldindex + 1

                            If SeparatorZeiger > 0 Then
                                FileElement(Feldindex) = FileElement(0).Substring(0, SeparatorZeiger)           ' erstes Feld
                                FileElement(0) = FileElement(0).Substring(SeparatorZeiger + 1)                 ' Rest

                            ElseIf SeparatorZeiger < 0 Then

                                FileElement(Feldindex) = FileElement(0)         ' letztes Feld
                                FileElement(0) = ""

                            ElseIf SeparatorZeiger = 0 Then

                                FileElement(0) = ""                             ' leeres Restfeld

                            End If

                        Loop            ' Felder abarbeiten

                        ' Pruefsumme switches from header keys to data lines once the column
                        ' heading is seen.
                        If Not Pruefsumme Then

                            Select Case FileElement(1)
                                '[0] <standard> - komplette Zeile --------0:Datum----1:Kopfdaten-----2-3...:Kopfdaten---

                                Case "Betriebsart:"         'Betriebsart und Darstellungart autom. definieren
                                    ' The mode also forces a compatible view. The code relies on
                                    ' the two-pole views ordering at or below SMITHCHART and the
                                    ' four-pole views from VIERPOL_LIN on. Four-pole files also
                                    ' reset the phase range to 0 to -270.
                                    If FileElement(2) = "ZWEIPOL" Then
                                        Betriebsart = ZWEIPOL
                                        If Darstellungsart > SMITHCHART Then Darstellungsart = WIRKBLIND      'falls vorher Vierpol
                                        Call Platzierungen()
                                        Call BedienelementeStatus(1)

                                    ElseIf FileElement(2) = "VIERPOL" Then
                                        Betriebsart = VIERPOL
                                        If Darstellungsart < VIERPOL_LIN Then Darstellungsart = VIERPOL_LOG      ' falls vorher Zweipol
                                        Call Platzierungen()
                                        Call BedienelementeStatus(2)
                                        Phi_top = 0
                                        Phi_bot = -270
                                    End If

                                Case "fStart:"
                                    '                [Wert]      "fStart" in kHz und in Hz
                                    fStart = CInt(FileElement(2))           ' Haupt-Frequenz
                                    ' Frequencies are in Hz and shown in k or M with three
                                    ' decimals. 3500000 becomes Fi = 3.5 with the suffix "M".
                                    If fStart < 1000000 Then
                                        Fi = 0.001 * fStart
                                        TextBox1.Text = Format(Fi, "0.000") & "k"
                                    Else
                                        Fi = 0.000001 * fStart
                                        TextBox1.Text = Format(Fi, "0.000") & "M"
                                    End If

                                Case "fStop:"             '[Wert]        "fStop" in kHz

                                    ' The ratio uses the fStart already read, so "fStart:" must
                                    ' come before "fStop:" in the file.
                                    fStop = CInt(FileElement(2))
                                    fStopZufStart = fStop / fStart
                                    If fStop < 1000000 Then
                                        Fi = 0.001 * fStop
                                        TextBox2.Text = Format(Fi, "0.000") & "k"
                                    Else
                                        Fi = 0.000001 * fStop
                                        TextBox2.Text = Format(Fi, "0.000") & "M"
                                    End If


                                Case "lGeom:"             '[Wert]         "lGeometr" in m 

                                    lGeometr = CDbl(FileElement(2))                         'Kabel-Länge
                                    TextBox3.Text = Format(lGeometr, "0.00") & " m"

                                Case "Type:"
                                    '                [Wert]
                                    '                Kabeltyp aus der Kabeltyp-Liste, absteigend sortiert
                                    '                "ComboBox1"

                                    CableNo = -1
                                    ' Linear search for the cable type name. If no item matches,
                                    ' the last item is selected.
                                    Do
                                        CableNo = CableNo + 1
                                    Loop Until CStr(ComboBox1.Items(CableNo)) = FileElement(2) Or CableNo = ComboBox1.Items.Count - 1
                                    ComboBox1.SelectedIndex = CableNo        ' CblTyp zählt von oben nach unten

                                '                Paare von [Nummer  Marker-Einsprung]         Markerplatzierung.

                                Case "Marker 1:"
                                    ' Marker positions are fractions of the scroll range. 0.25
                                    ' with Maximum 1000 sets the value to 250.
                                    Marker1Rel = CDbl(FileElement(2))
                                    HScrollBar1.Value = CInt(Marker1Rel * HScrollBar1.Maximum)
                                Case "Marker 2:"
                                    Marker2Rel = CDbl(FileElement(2))
                                    HScrollBar2.Value = CInt(Marker2Rel * HScrollBar2.Maximum)
                                Case "Marker 3:"
                                    Marker3Rel = CDbl(FileElement(2))
                                    HScrollBar3.Value = CInt(Marker3Rel * HScrollBar3.Maximum)
                                Case "Marker 4:"
                                    Marker4Rel = CDbl(FileElement(2))
                                    HScrollBar4.Value = CInt(Marker4Rel * HScrollBar4.Maximum)

                                ' Because the decimal separator was replaced before this Select,
                                ' the heading can arrive with "." or ",", so both spellings start
                                ' the data section.
                                Case "Pkt.-Nr"  ' früher "Pkt,-Nr"
                                    Pruefsumme = True             ' Prüfsumme

                                Case "Pkt,-Nr"
                                    Pruefsumme = True             ' Prüfsumme



                            End Select                          'Parameter

                        Else
                            ' Datenwerte-------------------------------------------------------------------
                            '                [Wert]         [Pkt.-Nr     Frequenz    Messdaten-Daten]
                            k = CInt(FileElement(1))
                            ' The index comes from the file, so points can arrive in any order. k
                            ' keeps the index of the last data line.
                            Frequenz(k) = CInt(FileElement(2))

                            ' Resistance and amplitude get the floor that received data has (0.1 and
                            ' 0.0001), so that a zero from the file stays finite under Log10 and Atan.
                            If Betriebsart = ZWEIPOL Then

                                Wirkwiderstand(k) = CSng(FileElement(3))
                                If Wirkwiderstand(k) < 0.1 Then Wirkwiderstand(k) = 0.1
                                Blindwiderstand(k) = CSng(FileElement(4))
                                ZweipolUmrechnen(k)   ' Für den aktuellen Messpunkt diverse Größen berechnen bzw. wandeln

                            Else
                                Amplitude(k) = CSng(FileElement(3))
                                If Amplitude(k) < 0.0001 Then Amplitude(k) = 0.0001
                                VNAPhase(k) = CSng(FileElement(4))
                            End If

                        End If            ' Datenwerte

                    Loop                                        ' Schleife bis alles eingelesen is

                    file.Close()


                    ' The file counts as complete only when the last data line has index MaxPoint.
                    If (k = MaxPoint) Then         ' Kurven-Datei wurde komplett eingelesen


                        SaveFileDialog1.FileName = OpenFileDialog1.FileName         ' Speicherfenster mit bereits gewähltem Dateinamen initialisieren

                        VerbindenMenuItem1.Enabled = True
                        KurveSpeichernMenuItem.Enabled = True

                        For k = 1 To 4          ' Anzeige der Marker-Koordinaten nicht vorhanden
                            MarkerGezeichnet(k) = False
                        Next k

                        MarkerfLag = True
                        ' The phase axis is rescaled before the redraw so the four-pole phase
                        ' curve fits.
                        If Betriebsart = VIERPOL Then PhasenAchseSkalieren()
                        GrafikAktualisieren()

                        MarkerFokus = 0
                        ' Timer1 continues in file mode, moving markers over the loaded data.
                        Timer1Zeiger = DATEIBETRIEB          ' Marker verschieben,  jedoch keine Markercursor aufzeichnen, wenn nicht gewünscht
                        Timer1.Interval = 50
                        Timer1.Start()

                    Else
                        MsgBox("Datei unvollständig!")
                    End If


                Else
                    MsgBox("Dateiheader ist nicht in Ordnung!")
                End If

            Catch ex As Exception
                MsgBox("Fehler beim Lesen!" + vbCrLf + ex.Message)
            Finally
                file.Close()
            End Try

        End If

        ' Redraws in every case, also after a cancelled dialog or a read error, because the dialog
        ' covered the chart.
        GrafikAktualisieren()			'Grafik neu zeichnen und Kopfdaten ausgeben

    End Sub

    'Die aktuell angezeigte Kurve abspeichern
    Private Sub KurveSpeichernMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KurveSpeichernMenuItem.Click
        ' Saves under the current Dateiname without asking, then redraws the area the menu
        ' covered.
        KurvendateiSpeichern(Dateiname)
        GrafikAktualisieren()
    End Sub

    Private Sub KurveSpeichernUnterMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KurveSpeichernUnterMenuItem.Click
        Dim b As Integer = 0
        Dim a As Char

        ' Only a confirmed dialog saves; the curve is redrawn either way.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            Dateiname = SaveFileDialog1.FileName

            ' Projektname von Dateinamen abschneiden
            b = Len(Dateiname)
            ' Scans backward with 1-based Mid. After the loop, b is one less than the position of
            ' the last "\" or "/", so Left gives the folder without the trailing separator.
            ' "C:\a\b.txt" leaves b = 4 and Projektpfad "C:\a", "/tmp/a/b.csv" gives "/tmp/a".
            Do
                a = CChar(Mid(Dateiname, b))
                b = b - 1
            Loop Until a = "\" Or a = "/" Or b = 0
            ' If no separator is found, the loop ends at b = 0 and Projektpfad becomes empty.
            If a = "\" Or a = "/" Then Projektpfad = Microsoft.VisualBasic.Left(Dateiname, b) Else Projektpfad = ""

            KurvendateiSpeichern(Dateiname)

        End If

        GrafikAktualisieren()

    End Sub

    'Drucken der aktuellen Kurve-----------------------------
    Private Sub DruckenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenMenuItem.Click

        ' With PaintFlag set, Paint events during the dialog redraw at once instead of waiting for
        ' Timer5.
        PaintFlag = True            ' Kurve soll gezeichnet werden
        PrintDialog1.Document = PrintDocument1
        If (PrintDialog1.ShowDialog = DialogResult.OK) Then
            PrintDocument1.Print()
        Else
            Timer5.Interval = 200
            Timer5.Start()
        End If
        ' Both branches end by restarting Timer5 at 10000 ms. Its tick redraws and clears
        ' PaintFlag.
        Timer5.Interval = 10000       ' zum Aufzeichnen des Kurven-Bildes
        Timer5.Start()
    End Sub

    ''' <summary>
    ''' Each menu that closes is followed by a full redraw of the area it covered.
    ''' </summary>
    Private Sub DateiMenuItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateiMenuItem.DropDownClosed
        GrafikAktualisieren()
    End Sub
    Private Sub AnsichtMenuItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnsichtMenuItem.DropDownClosed
        GrafikAktualisieren()
    End Sub
    Private Sub InfoMenuItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoMenuItem.DropDownClosed
        GrafikAktualisieren()
    End Sub

    ' das Formular1 schließen mit Ändern der Steuerdaten
    Private Sub BeendenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenMenuItem.Click

        If Form3Flag Then
            Form3.Close()     'Hilfesystem schließen
        End If
        ' Application.Exit raises FormClosing, so the registry settings are also saved on this
        ' path.
        Application.Exit()

    End Sub


#End Region ' Menü-Ereignisse

End Class
