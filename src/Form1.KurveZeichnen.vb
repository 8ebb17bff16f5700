' Draws the measured sweep as curves on the form's graphics surface and keeps four draggable
' markers and their readout labels in step with it. KurveZeichnen walks every sample point,
' converts it to pixel coordinates for the current display mode and stores them in two-slot arrays
' indexed by FeldzeigerNeu and FeldzeigerAlt. On every pass after the first, the previous pass's
' segments are painted over with the erase pen before the new ones are drawn. VierpolZeichnen
' handles the amplitude and phase curves of the two-port modes and sets the phase scale and zero
' line that the marker code later reads. MarkerAktualisieren runs last: it erases the old marker
' triangles, interpolates the data at each scrollbar position, redraws the triangles and fills the
' label columns.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Kurve zeichnen "

    ''' <summary>
    ''' Runs once per sweep redraw. Each point's pixel y is stored in the FeldzeigerNeu slot first;
    ''' a line is drawn only from point i-1 to i. Because of that, point 0 just stores its y and
    ''' sets xalt, and every later point draws one segment. Both the erase and the draw reuse the
    ''' stored pixel values, so the old curve is removed without recomputing it.
    ''' </summary>
    Private Sub KurveZeichnen()
        Dim i As Integer
        Dim x1, x2, y1, y2 As Integer
        Dim v As Double


        For i = 0 To MaxPoint

            ' Called once per pass, before any segment, so the curves are drawn over whatever it
            ' paints.
            If i = 0 Then
                HilfslinienZeichnen()
            End If

            Select Case Darstellungsart

                Case WIRKBLIND

                    ' Y Wirkwiderstand zeichnen
                    y2 = yUnten - CInt(Log10(Wirkwiderstand(i)) * yScale)
                    ' Log scale with yUnten as value 1: with yScale = 100, a resistance of 1000
                    ' gives Log10 = 3 and y = yUnten - 300. Values below 1 give a negative log and
                    ' are clamped to yUnten; values beyond the top are clamped to yOben.
                    If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben
                    yRFeld(FeldzeigerNeu, i) = y2

                    ' Y Blindwiderstand zeichnen
                    v = Abs(Blindwiderstand(i))
                    ' The magnitude is floored at 0.1 so Log10 never sees zero. At 0.1 the log is
                    ' -1, which lands below yUnten and is clamped to the bottom edge.
                    If v < 0.1 Then v = 0.1 ' Begrenzen
                    y1 = yUnten - CInt(Log10(v) * yScale)
                    If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                    yXFeld(FeldzeigerNeu, i) = y1

                    ' A segment needs the previous point, so point 0 only records its y values and
                    ' starts xalt at the left edge.
                    If i <> 0 Then
                        x1 = xalt
                        x2 = xLinks + CInt(i * xZoom)

                        ' The other slot still holds the pixel values drawn on the previous pass.
                        ' Those segments are painted over with the erase pen here, one segment per
                        ' step, right before the new segment at the same x range is drawn. On the
                        ' very first pass that slot holds nothing drawn, so erasing is skipped.
                        If Zweitbild = True Then            ' nicht beim ersten Screen 

                            ' X Loeschen
                            y1 = yXFeld(FeldzeigerAlt, i - 1)
                            y2 = yXFeld(FeldzeigerAlt, i)
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                            ' R Loeschen
                            y1 = yRFeld(FeldzeigerAlt, i - 1)
                            y2 = yRFeld(FeldzeigerAlt, i)
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                        End If
                        ' X zeichnen
                        y1 = yXFeld(FeldzeigerNeu, i - 1)
                        y2 = yXFeld(FeldzeigerNeu, i)
                        ' Red is used for reactance and blue for resistance. The marker code
                        ' places its two triangles on these same y values.
                        Grafik.DrawLine(New Pen(Color.Red, 2), x1, y1, x2, y2)
                        ' speichern
                        yXFeld(FeldzeigerNeu, i) = y2

                        ' R zeichnen
                        y1 = yRFeld(FeldzeigerNeu, i - 1)
                        y2 = yRFeld(FeldzeigerNeu, i)
                        Grafik.DrawLine(New Pen(Color.Blue, 2), x1, y1, x2, y2)
                        ' speichern
                        yRFeld(FeldzeigerNeu, i) = y2

                        xalt = x2
                    Else
                        xalt = xLinks
                    End If


                Case BETRAGPHASE

                    ' Y Scheinwiderstand zeichnen
                    y2 = yUnten - CInt(Log10(Scheinwiderstand(i)) * yScale)
                    If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben
                    ySchFeld(FeldzeigerNeu, i) = y2

                    ' Y Phase zeichnen
                    y2 = yUnten - CInt((PI / 2 + Phase(i)) * PhiScale)
                    ' Phase maps linearly from -π/2 at yUnten upward, so a phase of 0 sits π/2 *
                    ' PhiScale pixels above the bottom. This y is stored without clamping to the
                    ' plot limits.
                    yPhiFeld(FeldzeigerNeu, i) = y2


                    If i <> 0 Then

                        x1 = xalt
                        x2 = xLinks + CInt(i * xZoom)

                        If Zweitbild = True Then

                            ' Phase Loeschen
                            y1 = yPhiFeld(FeldzeigerAlt, i - 1)
                            y2 = yPhiFeld(FeldzeigerAlt, i)
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                            ' Scheinwiderstand Loeschen
                            y1 = ySchFeld(FeldzeigerAlt, i - 1)
                            y2 = ySchFeld(FeldzeigerAlt, i)
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                        End If

                        ' Phase zeichnen
                        y1 = yPhiFeld(FeldzeigerNeu, i - 1)
                        y2 = yPhiFeld(FeldzeigerNeu, i)
                        Grafik.DrawLine(New Pen(Color.Red, 2), x1, y1, x2, y2)
                        ' speichern
                        yPhiFeld(FeldzeigerNeu, i) = y2

                        ' Scheinwiderstand zeichnen
                        y1 = ySchFeld(FeldzeigerNeu, i - 1)
                        y2 = ySchFeld(FeldzeigerNeu, i)
                        Grafik.DrawLine(New Pen(Color.Blue, 2), x1, y1, x2, y2)
                        ySchFeld(FeldzeigerNeu, i) = y2

                        xalt = x2

                    Else
                        xalt = xLinks
                    End If


                ' SWR mode plots r_Betr linearly, with 0 at yUnten. The marker code converts its
                ' interpolated SWR back to this same quantity, so both use one scale.
                Case STEHWELLEN ' SWR

                    ' Y 
                    y1 = yUnten - CInt(r_Betr(i) * SWRScale)
                    ySWRFeld(FeldzeigerNeu, i) = y1

                    If i <> 0 Then

                        x1 = xalt
                        x2 = xLinks + CInt(i * xZoom)

                        If Zweitbild = True Then
                            ' Kurve loeschen
                            y1 = ySWRFeld(FeldzeigerAlt, i - 1)
                            y2 = ySWRFeld(FeldzeigerAlt, i)
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                        End If

                        ' Kurve zeichnen
                        y1 = ySWRFeld(FeldzeigerNeu, i - 1)
                        y2 = ySWRFeld(FeldzeigerNeu, i)
                        Grafik.DrawLine(New Pen(Color.Blue, 2), x1, y1, x2, y2)
                        ' speichern
                        ySWRFeld(FeldzeigerNeu, i) = y2

                        xalt = x2

                    Else
                        xalt = xLinks
                    End If

                Case SMITHCHART ' Smith

                    ' Polar-to-screen conversion around the chart centre. A magnitude of 1 lands
                    ' on the circle of radius Smith_r, and y is subtracted because screen y grows
                    ' downward. Example: magnitude 0.5 at angle 0 gives x = xMitte + Smith_r/2 and
                    ' y = yMitte.
                    xSmithFeld(FeldzeigerNeu, i) = CInt(xMitte + Smith_r * r_Betr(i) * Cos(r_Phi(i)))
                    ySmithFeld(FeldzeigerNeu, i) = CInt(yMitte - Smith_r * r_Betr(i) * Sin(r_Phi(i)))

                    ' Smith segments take both x and y from the stored arrays, not from xalt and
                    ' xZoom, because x here depends on the data and not on the point index.
                    If i <> 0 Then

                        x1 = xSmithFeld(FeldzeigerAlt, i - 1)
                        x2 = xSmithFeld(FeldzeigerAlt, i)
                        y1 = ySmithFeld(FeldzeigerAlt, i - 1)
                        y2 = ySmithFeld(FeldzeigerAlt, i)

                        If Zweitbild = True Then

                            x1 = xSmithFeld(FeldzeigerAlt, i - 1)
                            x2 = xSmithFeld(FeldzeigerAlt, i)
                            y1 = ySmithFeld(FeldzeigerAlt, i - 1)
                            y2 = ySmithFeld(FeldzeigerAlt, i)

                            ' Kurve loeschen
                            Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                        End If

                        ' Kurve zeichnen
                        x1 = xSmithFeld(FeldzeigerNeu, i - 1)
                        x2 = xSmithFeld(FeldzeigerNeu, i)
                        y1 = ySmithFeld(FeldzeigerNeu, i - 1)
                        y2 = ySmithFeld(FeldzeigerNeu, i)

                        Grafik.DrawLine(New Pen(Color.Blue, 2), x1, y1, x2, y2)
                        ' speichern
                        xSmithFeld(FeldzeigerNeu, i) = x2
                        ySmithFeld(FeldzeigerNeu, i) = y2

                    End If


                Case VIERPOL_LIN

                    ' This overwrites the shared yScale with the full plot height, so amplitude 1
                    ' maps to yOben and 0 maps to yUnten. Cases 0 and 1 read the same field; the
                    ' marker code sets it the same way before it reads it.
                    yScale = (yUnten - yOben)
                    y1 = yUnten - CInt(Amplitude(i) * yScale)

                    ' With the full-height scale, amplitudes above 1 would land above yOben and
                    ' are clamped to the top edge.
                    If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                    yAmplFeld(FeldzeigerNeu, i) = y1

                    VierpolZeichnen(i)


                Case VIERPOL_LOG

                    ' The plot height spans 72 dB. For example, a height of 360 pixels gives 5
                    ' pixels per dB.
                    yScale = (yUnten - yOben) / 72

                    ' 0 dB sits at yOben and levels go downward. With 5 pixels per dB, an
                    ' amplitude of 0.1 is -20 dB and gives y = yOben + 100; anything below -72 dB
                    ' is clamped to yUnten.
                    y1 = yOben - CInt(20 * Log10(Amplitude(i)) * yScale)


                    If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                    yAmplFeld(FeldzeigerNeu, i) = y1

                    VierpolZeichnen(i)


            End Select

        Next i


        ' The slot just filled becomes the old slot, so the next pass erases exactly what was
        ' drawn now.
        FeldzeigerAlt = FeldzeigerNeu                                   ' Alter := Neuer Feldzeiger 

        ' Begenzer von FeldzeigerNeu
        FeldzeigerNeu += 1
        ' Adding 1 and masking with 1 flips the index between 0 and 1, so the pixel arrays only
        ' ever use two slots.
        FeldzeigerNeu = FeldzeigerNeu And 1

        ' Menüeinträge aktivieren
        KurveSpeichernUnterMenuItem.Enabled = True
        ' From now on the old slot holds drawn segments, so later passes and the marker code will
        ' erase before drawing.
        Zweitbild = True

        ' Markers are redrawn after the curves so their triangles sit on top of the new lines.
        MarkerAktualisieren()        ' Marker Labels aktualisieren 

    End Sub

#End Region

#Region " 4 Pol Kurven Zeichnen "

    ''' <summary>
    ''' Computes and draws one point of the two-port curves for index i1. It shares xalt and the
    ''' FeldzeigerNeu and FeldzeigerAlt slots with KurveZeichnen, which has already stored the
    ''' amplitude y for this index. It also leaves VNAPhiScale and yPhiNull set, and
    ''' MarkerAktualisieren reads both in the two-port display modes.
    ''' </summary>
    Private Sub VierpolZeichnen(ByVal i1 As Integer)

        Dim x1, x2, y1, y2 As Integer

        Dim Phi_dif As Integer = Phi_top - Phi_bot

        ' Pixels per degree: yPhiDelta pixels cover the span from Phi_bot to Phi_top.
        VNAPhiScale = yPhiDelta / Phi_dif

        yPhiMax = yOben + 3
        ' yPhiNull is the pixel row for 0 degrees, placed so that Phi_top lands on yPhiMax, 3
        ' pixels below the top. Example: Phi_top = 180, Phi_bot = -180 and yPhiDelta = 360 give a
        ' scale of 1, yPhiNull = yOben + 183, and a phase of 90 at yOben + 93.
        yPhiNull = yPhiMax + CInt(Round(Phi_top * VNAPhiScale))

        y2 = yPhiNull - CInt(VNAPhase(i1) * VNAPhiScale)

        If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben
        yVNAPhaseFeld(FeldzeigerNeu, i1) = y2

        ' As in KurveZeichnen, index 0 only stores its y and starts xalt. Later indices erase the
        ' old phase and amplitude segments, then draw the phase in red and the amplitude in blue.
        If i1 <> 0 Then

            x1 = xalt
            x2 = xLinks + CInt(i1 * xZoom)

            If Zweitbild = True Then

                ' Loeschen der Amplitude
                y1 = yAmplFeld(FeldzeigerAlt, i1 - 1)
                y2 = yAmplFeld(FeldzeigerAlt, i1)
                Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)

                ' Loeschen der Phase
                y1 = yVNAPhaseFeld(FeldzeigerAlt, i1 - 1)
                y2 = yVNAPhaseFeld(FeldzeigerAlt, i1)
                Grafik.DrawLine(LoeschStift2, x1, y1, x2, y2)


            End If

            ' Phase zeichnen
            y1 = yVNAPhaseFeld(FeldzeigerNeu, i1 - 1)
            y2 = yVNAPhaseFeld(FeldzeigerNeu, i1)
            Grafik.DrawLine(New Pen(Color.Red, 2), x1, y1, x2, y2)
            ' speichern
            yVNAPhaseFeld(FeldzeigerNeu, i1) = y2

            ' Amplitude zeichnen
            y1 = yAmplFeld(FeldzeigerNeu, i1 - 1)
            y2 = yAmplFeld(FeldzeigerNeu, i1)
            Grafik.DrawLine(New Pen(Color.Blue, 2), x1, y1, x2, y2)
            ' speichern
            yAmplFeld(FeldzeigerNeu, i1) = y2


            xalt = x2


        Else
            xalt = xLinks
        End If

    End Sub

#End Region

#Region " Marker "

    ''' <summary>
    ''' Redraws all four markers and refreshes their label columns, but only while MarkerfLag is
    ''' set. For each marker it erases the triangles and number drawn last time at the stored
    ''' positions. It then turns the scrollbar position into a frequency and a fractional sample
    ''' index, linearly interpolates the data between the two neighbouring samples, and places the
    ''' new triangles on the curve. The result fields it writes (RM, XM, AmplM and others) are
    ''' indexed by marker number 1 to 4.
    ''' </summary>
    Private Sub MarkerAktualisieren()

        Dim Rel As Double

        Dim i1, rang, y1, y2, y3, x1, x2, x3 As Integer
        Dim Offset As Double
        Dim Wert1 As Double
        Dim Wert2 As Double
        Dim Absolut As Integer
        Dim Rest As Double

        Dim v1 As Double
        Dim v2 As Double

        Dim F As String
        Dim SWRString As String

        If MarkerfLag = True Then

            ' Center plus Far makes the marker number's text box centred on x, with its bottom
            ' edge at the y passed to DrawString.
            txtFormat.Alignment = StringAlignment.Center         ' Button 10 beschriften
            txtFormat.LineAlignment = StringAlignment.Far        ' Button 10 beschriften

            For rang = 1 To 4

                ' Erasing only happens if this marker was drawn before and a curve pass has
                ' completed, because only then do xMalt and yMaalt hold real positions.
                If MarkerGezeichnet(rang) And Zweitbild Then

                    If Darstellungsart <> SMITHCHART Then

                        ' Marker loeschen
                        x1 = xMalt(rang)
                        x2 = x1 + 5
                        If x2 > xRechts Then x2 = xRechts
                        x3 = x1 - 5
                        If x3 < xLinks Then x3 = xLinks
                        y1 = yMaalt(rang)
                        y2 = y1 - 8
                        If y2 < yOben Then y2 = yOben


                        Grafik.DrawLine(LoeschStift1, x1, y1, x2, y2)             ' 1. Linie loeschen 
                        Grafik.DrawLine(LoeschStift1, x2 + 1, y2, x3, y2)                 ' 2. Linie loeschen 
                        Grafik.DrawLine(LoeschStift1, x3, y2, x1, y1)             ' 3. Linie loeschen 

                        ' Text loeschen 

                        If (x1 - xLinks >= dxF10div2) And (xRechts - x1 >= dxF10div2) And (y1 - yOben >= dytop) Then
                            ' This test is the same one used when the number was drawn, so the
                            ' background rectangle is filled only where a number could have been
                            ' drawn.
                            Grafik.FillRectangle(FuellFarbeLeinwand, x1 - dxF10div2, y1 - dytop, dxF10, dyF10)
                        End If


                        ' SWR mode draws only one triangle per marker, so there is no second
                        ' position in yMbalt to erase.
                        If Darstellungsart <> STEHWELLEN Then

                            y1 = yMbalt(rang)
                            y2 = y1 - 8
                            If y2 < yOben Then y2 = yOben

                            Grafik.DrawLine(LoeschStift1, x1, y1, x2, y2)               ' 1. Linie loeschen 
                            Grafik.DrawLine(LoeschStift1, x2 + 1, y2, x3, y2)           ' 2. Linie loeschen 
                            Grafik.DrawLine(LoeschStift1, x3, y2, x1, y1)               ' 3. Linie loeschen 

                            If (x1 - xLinks >= dxF10div2) And (xRechts - x1 >= dxF10div2) And (y1 - yOben >= dytop) Then
                                Grafik.FillRectangle(FuellFarbeLeinwand, x1 - dxF10div2, y1 - dytop, dxF10, dyF10)
                            End If


                        End If

                    Else ' Smith

                        ' Smith markers were drawn without edge clamping and with an unconditional
                        ' number, so they are erased the same way.
                        x1 = xMalt(rang)
                        x2 = x1 + 5
                        x3 = x1 - 5
                        y1 = yMaalt(rang)
                        y2 = y1 - 8

                        Grafik.DrawLine(LoeschStift1, x1, y1, x2, y2)
                        Grafik.DrawLine(LoeschStift1, x2 + 1, y2, x3, y2)
                        Grafik.DrawLine(LoeschStift1, x3, y2, x1, y1)

                        ' Text loeschen

                        Grafik.FillRectangle(FuellFarbeLeinwand, x1 - dxF10div2, y1 - dytop, dxF10, dyF10)

                    End If
                End If

                ' Aus Prozent in Pixel umrechnen mit Offset links
                Select Case rang
                    Case 1
                        ' Rel is the scrollbar position as a fraction from 0 to 1. Every marker
                        ' quantity below is derived from it.
                        Rel = HScrollBar1.Value / HScrollBar1.Maximum
                        Marker1Rel = Rel
                        Absolut = HScrollBar1.Value

                    Case 2
                        Rel = HScrollBar2.Value / HScrollBar2.Maximum
                        Marker2Rel = Rel
                        Absolut = HScrollBar2.Value

                    Case 3

                        Rel = HScrollBar3.Value / HScrollBar3.Maximum
                        Marker3Rel = Rel
                        Absolut = HScrollBar3.Value

                    Case 4
                        Rel = HScrollBar4.Value / HScrollBar4.Maximum
                        Marker4Rel = Rel
                        Absolut = HScrollBar4.Value

                End Select

                If fStart > 0 Then
                    ' Logarithmic frequency axis: Rel = 0 gives fStart and Rel = 1 gives fStart *
                    ' fStopZufStart. Example: fStart = 1,000,000 and fStopZufStart = 100 at Rel =
                    ' 0.5 give 1e6 * 10 = 10 MHz. A non-positive fStart cannot be raised this way,
                    ' so fmin is shown instead.
                    fM(rang) = CInt(Pow(fStopZufStart, Rel) * fStart)
                Else
                    fM(rang) = fmin
                End If


                ' Splits the position into a sample index and a fraction. Example: MaxPoint = 500
                ' and Rel = 0.4321 give 216.05, so i1 = 216 and Rest = 0.05.
                i1 = Int(Rel * MaxPoint)                      ' Abgerundet Integerwert berechnen
                ' The cap keeps i1 + 1 within the arrays. At Rel = 1, i1 becomes MaxPoint - 1 and
                ' Rest becomes 1, so the interpolation yields exactly the last sample.
                If i1 > MaxPoint - 1 Then i1 = MaxPoint - 1               ' max. Wert begrenzen
                Rest = Rel * MaxPoint - i1                    ' Rest bestimmen


                Select Case Betriebsart

                    Case ZWEIPOL

                        ' Two-terminal mode: each quantity is interpolated as Wert1 + Rest *
                        ' (Wert2 - Wert1) between samples i1 and i1 + 1.
                        Wert1 = Wirkwiderstand(i1)                              ' M = Nullpunkt
                        Wert2 = Wirkwiderstand(i1 + 1)                          ' +
                        RM(rang) = Wert1 + Rest * (Wert2 - Wert1)               ' Linear interpolieren und speichern
                        If RM(rang) < 0.1 Then RM(rang) = 0.1                   ' Begrenzen

                        Wert1 = Blindwiderstand(i1)                             ' M = Nullpunkt
                        Wert2 = Blindwiderstand(i1 + 1)                         ' +
                        XM(rang) = Wert1 + Rest * (Wert2 - Wert1)               ' Linear interpolieren und speichern

                        ' abs. Kurve fuer Smith 
                        v1 = Abs(Wert1)
                        v2 = Abs(Wert2)

                        ' The magnitudes of the neighbours are interpolated, not the magnitude of
                        ' XM, so the log-reactance marker follows the plotted |X| curve. Example:
                        ' X going from -10 to +10 with Rest 0.5 gives XM = 0 but XMabs = 10, which
                        ' matches the flat plotted segment. The 0.1 floor keeps Log10 finite, as
                        ' in the curve code.
                        XMabs(rang) = v1 + Rest * (v2 - v1)
                        If XMabs(rang) < 0.1 Then XMabs(rang) = 0.1             ' Begrenzen

                        Wert1 = Scheinwiderstand(i1)                            ' M = Nullpunkt
                        Wert2 = Scheinwiderstand(i1 + 1)                        ' +
                        ZM(rang) = Wert1 + Rest * (Wert2 - Wert1)               ' Linear interpolieren und speichern

                        Wert1 = Phase(i1)                                       ' M = Nullpunkt
                        Wert2 = Phase(i1 + 1)                                   ' +
                        PhiM(rang) = Wert1 + Rest * (Wert2 - Wert1)             ' Linear interpolieren und speichern

                        Wert1 = SWR(i1)                                         ' M = Nullpunkt
                        Wert2 = SWR(i1 + 1)                                     ' +
                        SWRM(rang) = Wert1 + Rest * (Wert2 - Wert1)             ' Linear interpolieren und speichern

                        'Gamma Mittelpunkt berechnen 
                        Rel = (RM(rang) ^ 2 - Z0 ^ 2 + XM(rang) ^ 2)
                        ' Reflection coefficient Γ = (Z - Z0) / (Z + Z0) for Z = R + jX, split
                        ' into real and imaginary parts over the common denominator Offset, with
                        ' Rel and Offset reused as temporaries. Example: R = 100, X = 0, Z0 = 50
                        ' give (10000 - 2500) / 22500 = 1/3 and an imaginary part of 0. R = Z0
                        ' with X = 0 gives 0, the chart centre.
                        Offset = (RM(rang) + Z0) ^ 2 + XM(rang) ^ 2

                        rM_Re = Rel / Offset
                        Rel = 2 * Z0 * XM(rang)

                        rM_Im = Rel / Offset

                        ' Magnitude and angle are kept because the Smith marker is placed with the
                        ' same polar conversion as the Smith curve.
                        rM_Betr(rang) = Sqrt(rM_Re ^ 2 + rM_Im ^ 2)
                        rM_Phi(rang) = Atan2(rM_Im, rM_Re)


                    Case VIERPOL

                        Wert1 = Amplitude(i1)                                   ' M = Nullpunkt
                        Wert2 = Amplitude(i1 + 1)                               ' +
                        AmplM(rang) = Wert1 + Rest * (Wert2 - Wert1)            ' Linear interpolieren und speichern
                        ' Level in dB from the interpolated voltage ratio: 0.1 gives -20 dB. The
                        ' VIERPOL_LOG marker is placed from this value.
                        PegelM(rang) = 20 * Log10(AmplM(rang))                  ' Pegel Berechnen


                        Wert1 = VNAPhase(i1)                                    ' M = Nullpunkt
                        Wert2 = VNAPhase(i1 + 1)                                ' +
                        PhaseM(rang) = Wert1 + Rest * (Wert2 - Wert1)           ' Linear interpolieren und speichern
                        ' The phase is interpolated in degrees and converted with π/180, so 90
                        ' degrees gives about 1.571 rad.
                        PhaseMrad(rang) = PhaseM(rang) * 0.01745329252          ' in Bogemass speichern

                End Select

                Select Case Darstellungsart

                    Case WIRKBLIND                                                      ' Log R / Log Z

                        ' The same log mapping and clamping as the curves, raised 2 pixels so the
                        ' triangle tip sits just above the line.
                        y1 = yUnten - CInt(Log10(RM(rang)) * yScale) - 2
                        If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                        y2 = yUnten - CInt(Log10(XMabs(rang)) * yScale) - 2
                        If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben

                    Case BETRAGPHASE                                                      ' Log Z schwankende Phase

                        y1 = yUnten - CInt(Log10(ZM(rang)) * yScale) - 2
                        If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben

                        y2 = yUnten - CInt((PI / 2 + PhiM(rang)) * PhiScale) - 2
                        If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben


                    Case STEHWELLEN              'SWR

                        ' Converts SWR back to |Γ| = (SWR - 1) / (SWR + 1), the quantity the SWR
                        ' curve plots. Example: SWR 3 gives 0.5, which is half of SWRScale above
                        ' yUnten.
                        Rel = (SWRM(rang) - 1) / (SWRM(rang) + 1)
                        y1 = yUnten - CInt(Rel * SWRScale)
                        y2 = yUnten

                    Case SMITHCHART              'Smith

                        ' Same polar conversion as the Smith curve, using Γ computed from the
                        ' interpolated R and X.
                        x1 = xMitte + CInt(Smith_r * rM_Betr(rang) * Cos(rM_Phi(rang)))
                        y1 = yMitte - CInt(Smith_r * rM_Betr(rang) * Sin(rM_Phi(rang))) - 2


                    Case VIERPOL_LIN                                                      ' lineare Darstellung

                        ' Re-derives the scales exactly as KurveZeichnen does. The phase position
                        ' relies on yPhiNull and VNAPhiScale, which VierpolZeichnen left from the
                        ' last curve pass.
                        yScale = (yUnten - yOben)
                        y1 = yUnten - CInt(AmplM(rang) * yScale)

                        If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                        y2 = yPhiNull - CInt(PhaseM(rang) * VNAPhiScale)

                        If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben

                    Case VIERPOL_LOG                                                      ' Dezibel

                        yScale = (yUnten - yOben) / 72

                        ' PegelM is already in dB, so this is the same mapping as the log curve,
                        ' with 0 dB at yOben.
                        y1 = yOben - CInt(PegelM(rang) * yScale)

                        If y1 > yUnten Then y1 = yUnten Else If y1 < yOben Then y1 = yOben
                        y2 = yPhiNull - CInt(PhaseM(rang) * VNAPhiScale)

                        If y2 > yUnten Then y2 = yUnten Else If y2 < yOben Then y2 = yOben


                End Select

                If Darstellungsart <> SMITHCHART Then

                    ' The scroll value itself is the pixel offset from the left edge, while the
                    ' index used Value / Maximum. The triangle therefore sits over the
                    ' interpolated point when Maximum equals MaxPoint * xZoom.
                    x1 = xLinks + Absolut
                    x2 = x1 + 5
                    If x2 > xRechts Then x2 = xRechts
                    x3 = x1 - 5
                    If x3 < xLinks Then x3 = xLinks
                    ' Triangle with its tip at (x1, y1) and an 8-pixel-high base spanning x1 ± 5.
                    ' The base corners are pulled in to the plot edges and the top so nothing is
                    ' drawn outside the plot.
                    y3 = y1 - 8
                    If y3 < yOben Then y3 = yOben

                    Grafik.DrawLine(StiftSchwarz, x1, y1, x2, y3)               'linien Zeichnen
                    Grafik.DrawLine(StiftSchwarz, x2, y3, x3, y3)
                    Grafik.DrawLine(StiftSchwarz, x3, y3, x1, y1)
                    ' The number is drawn only if a label half a text width wide fits on both
                    ' sides and there is dytop of room above, so it never overlaps the plot
                    ' border.
                    If (x1 - xLinks >= dxF10div2) And (xRechts - x1 >= dxF10div2) And
                       (y1 - yOben >= dytop) Then
                        Grafik.DrawString(CStr(rang), Font10, System.Drawing.Brushes.Black, x1, y1 - 8, txtFormat)
                    End If

                    ' The positions are stored for the erase step of the next call.
                    yMaalt(rang) = y1

                    If Darstellungsart <> STEHWELLEN Then

                        ' The second triangle reuses x1, x2 and x3 and moves to the second curve's
                        ' y; SWR has no second curve.
                        y1 = y2
                        y3 = y1 - 8
                        If y3 < yOben Then y3 = yOben

                        Grafik.DrawLine(StiftSchwarz, x1, y1, x2, y3)               'linien Zeichnen
                        Grafik.DrawLine(StiftSchwarz, x2, y3, x3, y3)
                        Grafik.DrawLine(StiftSchwarz, x3, y3, x1, y1)
                        If (x1 - xLinks >= dxF10div2) And (xRechts - x1 >= dxF10div2) And
                               (y1 - yOben >= dytop) Then
                            Grafik.DrawString(CStr(rang), Font10, System.Drawing.Brushes.Black, x1, y1 - 8, txtFormat)
                        End If

                        yMbalt(rang) = y1

                    End If

                    xMalt(rang) = x1

                Else

                    ' Smith markers skip the edge clamping, since the chart lies inside the plot,
                    ' and always draw the number 6 pixels above the tip.
                    x2 = x1 + 5

                    x3 = x1 - 5
                    y3 = y1 - 8

                    Grafik.DrawLine(StiftSchwarz, x1, y1, x2, y3)               'linien Zeichnen
                    Grafik.DrawLine(StiftSchwarz, x2, y3, x3, y3)
                    Grafik.DrawLine(StiftSchwarz, x3, y3, x1, y1)


                    Grafik.DrawString(CStr(rang), Font10, System.Drawing.Brushes.Black, x1, y1 - 6, txtFormat)

                    xMalt(rang) = x1
                    yMaalt(rang) = y1

                End If

                ' Enables the erase step for this marker on later calls.
                MarkerGezeichnet(rang) = True

                ' Below 1 MHz the value is shown in kHz, below 100 MHz in MHz with four decimals,
                ' and above that with three. Example: 14,200,000 gives "14.2000 MHz". The "#"
                ' pattern drops a leading zero, so 500 Hz shows as ".500 kHz".
                If fM(rang) < 1000000 Then
                    F = Format(fM(rang) / 1000, "#.000") + " kHz"
                Else
                    If fM(rang) < 100000000 Then
                        F = Format(fM(rang) / 1000000, "#.0000") + " MHz"
                    Else
                        F = Format(fM(rang) / 1000000, "#.000") + " MHz"
                    End If
                End If

                If Betriebsart = ZWEIPOL Then


                    ' Two decimals below 10 and one from 10 up, so large SWR values keep a similar
                    ' width.
                    If SWRM(rang) < 10 Then SWRString = Format(SWRM(rang), "0.00") Else SWRString = Format(SWRM(rang), "0.0")

                    ' Each marker owns five labels: 6–10, 16–20, 26–30 and 36–40. These hold
                    ' frequency, R, X, phase converted by Gradmass, and SWR.
                    Select Case rang

                        Case 1
                            Label6.Text = F
                            Label7.Text = Format(RM(rang), "0.0")
                            Label8.Text = Format(XM(rang), "0.0")
                            Label9.Text = Format(PhiM(rang) * Gradmass, "0.0")
                            Label10.Text = SWRString

                        Case 2
                            Label16.Text = F
                            Label17.Text = Format(RM(rang), "0.0")
                            Label18.Text = Format(XM(rang), "0.0")
                            Label19.Text = Format(PhiM(rang) * Gradmass, "0.0")
                            Label20.Text = SWRString

                        Case 3
                            Label26.Text = F
                            Label27.Text = Format(RM(rang), "0.0")
                            Label28.Text = Format(XM(rang), "0.0")
                            Label29.Text = Format(PhiM(rang) * Gradmass, "0.0")
                            Label30.Text = SWRString


                        Case 4
                            Label36.Text = F
                            Label37.Text = Format(RM(rang), "0.0")
                            Label38.Text = Format(XM(rang), "0.0")
                            Label39.Text = Format(PhiM(rang) * Gradmass, "0.0")
                            Label40.Text = SWRString

                    End Select

                Else


                    ' In two-port mode the same label columns show amplitude, level in dB, phase
                    ' in degrees and phase in radians instead.
                    Select Case rang

                        Case 1
                            Label6.Text = F
                            Label7.Text = Format(AmplM(rang), "0.0000")
                            Label8.Text = Format(PegelM(rang), "0.0") & " dB"
                            Label9.Text = Format(PhaseM(rang), "0.0") & " °"
                            Label10.Text = Format(PhaseMrad(rang), "0.000") & " rad"

                        Case 2
                            Label16.Text = F
                            Label17.Text = Format(AmplM(rang), "0.0000")
                            Label18.Text = Format(PegelM(rang), "0.0") & " dB"
                            Label19.Text = Format(PhaseM(rang), "0.0") & " °"
                            Label20.Text = Format(PhaseMrad(rang), "0.000") & " rad"

                        Case 3
                            Label26.Text = F
                            Label27.Text = Format(AmplM(rang), "0.0000")
                            Label28.Text = Format(PegelM(rang), "0.0") & " dB"
                            Label29.Text = Format(PhaseM(rang), "0.0") & " °"
                            Label30.Text = Format(PhaseMrad(rang), "0.000") & " rad"


                        Case 4
                            Label36.Text = F
                            Label37.Text = Format(AmplM(rang), "0.0000")
                            Label38.Text = Format(PegelM(rang), "0.0") & " dB"
                            Label39.Text = Format(PhaseM(rang), "0.0") & " °"
                            Label40.Text = Format(PhaseMrad(rang), "0.000") & " rad"
                    End Select

                End If

                ' Every label column is reset to grey first, so only the column chosen below
                ' stands out.
                Label6.BackColor = FarbeGrau10
                Label7.BackColor = FarbeGrau10
                Label8.BackColor = FarbeGrau10
                Label9.BackColor = FarbeGrau10
                Label10.BackColor = FarbeGrau10

                Label16.BackColor = FarbeGrau10
                Label17.BackColor = FarbeGrau10
                Label18.BackColor = FarbeGrau10
                Label19.BackColor = FarbeGrau10
                Label20.BackColor = FarbeGrau10

                Label26.BackColor = FarbeGrau10
                Label27.BackColor = FarbeGrau10
                Label28.BackColor = FarbeGrau10
                Label29.BackColor = FarbeGrau10
                Label30.BackColor = FarbeGrau10

                Label36.BackColor = FarbeGrau10
                Label37.BackColor = FarbeGrau10
                Label38.BackColor = FarbeGrau10
                Label39.BackColor = FarbeGrau10
                Label40.BackColor = FarbeGrau10

                ' The focused scrollbar decides which marker is highlighted. If none has focus,
                ' MarkerFokus keeps its earlier value and that column stays highlighted.
                If HScrollBar1.Focused = True Then
                    MarkerFokus = 1
                Else
                    If HScrollBar2.Focused = True Then
                        MarkerFokus = 2
                    Else
                        If HScrollBar3.Focused = True Then
                            MarkerFokus = 3
                        Else
                            If HScrollBar4.Focused = True Then
                                MarkerFokus = 4
                            End If
                        End If
                    End If
                End If

                ' The highlighted column gets the canvas colour, setting it apart from the grey of
                ' the others.
                Select Case MarkerFokus

                    Case 1
                        Label6.BackColor = FarbeLeinwand
                        Label7.BackColor = FarbeLeinwand
                        Label8.BackColor = FarbeLeinwand
                        Label9.BackColor = FarbeLeinwand
                        Label10.BackColor = FarbeLeinwand

                    Case 2
                        Label16.BackColor = FarbeLeinwand
                        Label17.BackColor = FarbeLeinwand
                        Label18.BackColor = FarbeLeinwand
                        Label19.BackColor = FarbeLeinwand
                        Label20.BackColor = FarbeLeinwand

                    Case 3
                        Label26.BackColor = FarbeLeinwand
                        Label27.BackColor = FarbeLeinwand
                        Label28.BackColor = FarbeLeinwand
                        Label29.BackColor = FarbeLeinwand
                        Label30.BackColor = FarbeLeinwand


                    Case 4
                        Label36.BackColor = FarbeLeinwand
                        Label37.BackColor = FarbeLeinwand
                        Label38.BackColor = FarbeLeinwand
                        Label39.BackColor = FarbeLeinwand
                        Label40.BackColor = FarbeLeinwand

                End Select

            Next rang

        End If

    End Sub

#End Region

End Class
