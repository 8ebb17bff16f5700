' Builds and draws the frequency diagram. FrequenzachseBerechnen turns fStart and fStop into tick
' positions, labels and line colours in the shared arrays xKoordFeld, DxKoordFeld, xFrequFeld,
' xScaletxtFeld and xColorFeld, and maxxIndex marks the last valid entry. DiagrammBeschriften and
' HilfslinienZeichnen read those arrays, so the axis must be computed before either of them runs.
' Both then branch on Darstellungsart, either to label and grid the y axis of the Bode, SWR and
' two-port views or to draw the Smith chart circles on the shared Grafik surface.
' DiagrammBeschriften and the Smith branch set the shared txtFormat alignment before their strings
' and leave it changed afterwards.
Imports System.Math
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills entries 0 to maxxIndex inclusive. Nothing is computed for the Smith chart or without a
    ''' positive fStart, so the arrays keep their previous content.
    ''' </summary>
    Private Sub FrequenzachseBerechnen()

        ' Skala f. die logarithmische Frequenzachse
        ' Uebergabe: fStart, fStop, xLaenge, DxLaenge
        ' Ergebnis: xKoordFeld, DxKoordFeld, xFrequFeld, xColorFeld (Startwert Feld 0)
        ' xScaletxtFeld (String mit Skalenbezeichnung)

        Dim lg As Double
        Dim wFrequ As Integer
        Dim wErste As Integer
        Dim wStelle As Integer
        Dim wWert As Integer
        Dim wratz As Integer           ' fuer Kommaverschiebung
        Dim wanzStell As Integer
        Dim wChar As String
        Dim wzefi1 As Integer
        Dim wLetzte As Integer

        Dim wMyn As Integer
        Dim wZiffer As String
        Dim wTxt As String
        Dim wx2 As Integer
        Dim wanz As Integer

        ' With fStart zero the ratio keeps its old value rather than dividing by zero, and the
        ' axis, which divides by fStart, keeps its previous content.
        If fStart > 0 Then fStopZufStart = fStop / fStart

        If Darstellungsart <> SMITHCHART And fStart > 0 Then
            lg = Log10(fStopZufStart)             ' dekadischer Log, Basis fix auf 10
            If lg > 0 Then
                ' xScale is pixels per decade. For fStart 1000, fStop 100000 and xLaenge 600, lg
                ' is 2, so each decade spans 300 px.
                xScale = xLaenge / lg
                DxScale = DxLaenge / lg
            Else
                ' Fallback when fStop does not exceed fStart and lg is zero or negative. Any tick
                ' other than fStart itself then lands far outside the plot area, and the drawing
                ' methods skip it there.
                xScale = 2000000
                DxScale = 2000000                 ' Wert 2Mill für dekadischen
            End If

            ' Pixels per measurement point, with MaxPoint points spanning the axis length.
            xZoom = xLaenge / MaxPoint
            DxZoom = DxLaenge / MaxPoint
            ' More than one decade: ticks step by the leading-digit unit of each decade, that is 1
            ' to 9 times the current power of ten.
            If lg > 1 Then
                ' Example: fStart 3500 gives leading digit 3 and wratz 1000, so the ticks start at
                ' 3000, below fStart. Its negative logarithm puts it left of xLinks, where drawing
                ' skips it.
                wChar = CType(fStart, String)
                wErste = CType(Strings.Left(wChar, 1), Integer)
                wanzStell = Len(wChar) - 1
                wratz = 10 ^ wanzStell           ' Pot

                wFrequ = wErste * wratz
                ' Starts at -1 so that the first pass writes entry 0.
                wLetzte = -1
                Do
                    wLetzte = wLetzte + 1
                    wChar = CType(wFrequ, String)
                    wStelle = CType(Strings.Left(wChar, 1), Integer)
                    wzefi1 = Len(wChar) - 1
                    ' When the tick gains a digit, as with 9000 + 1000 = 10000, the step grows
                    ' tenfold, so the next decade runs 20000, 30000 and so on.
                    If wzefi1 > wanzStell Then
                        wratz = wratz * 10
                        wanzStell = wzefi1
                    End If

                    ' The offset from the left edge is the number of decades above fStart times
                    ' pixels per decade. DxKoordFeld gets the same value without the CInt
                    ' rounding.
                    xKoordFeld(wLetzte) = xLinks + CInt(Log10(wFrequ / fStart) * xScale)
                    DxKoordFeld(wLetzte) = DxLinks + (Log10(wFrequ / fStart) * DxScale)
                    xFrequFeld(wLetzte) = wFrequ
                    ' Only multiples with leading digit 1, 2 or 5 get a label, written with
                    ' integer division in k below one million and in M above. So 20000 reads 20k
                    ' and 3000 stays blank.
                    If wStelle = 1 Or wStelle = 2 Or wStelle = 5 Then
                        If wFrequ < 1000000 Then
                            wChar = CType(wFrequ \ 1000, String) & "k"
                        Else
                            wChar = CType(wFrequ \ 1000000, String) & "M"
                        End If
                        xScaletxtFeld(wLetzte) = wChar
                    Else
                        xScaletxtFeld(wLetzte) = ""
                    End If
                    ' Decade starts (leading digit 1) become black grid lines, all other ticks
                    ' grey.
                    If wStelle = 1 Then
                        xColorFeld(wLetzte) = True
                    Else
                        xColorFeld(wLetzte) = False
                    End If
                    ' The loop stops once the next tick would exceed fStop, so every stored tick
                    ' after the first is at most fStop. The cap at index 99 needs arrays with at
                    ' least 100 entries.
                    wFrequ = wFrequ + wratz
                Loop Until wFrequ > fStop Or wLetzte = 99

                maxxIndex = wLetzte                     ' letzter Wert in Array
            Else
                ' One decade or less: the outer loop searches for how many leading digits of
                ' fStart (wMyn) stay fixed. It stops when the step, ten to the power of the
                ' remaining digits, yields more than 7 ticks or has shrunk to 1.
                wMyn = 0
                Do
                    wChar = CType(fStart, String)
                    ' Example, fStart 3000 and fStop 7000: one fixed digit gives step 1000 and a
                    ' count of 5 (4000 to 8000). Two fixed digits give step 100 and a count of 41,
                    ' which ends the search with wMyn 2.
                    wMyn = wMyn + 1
                    wLetzte = 0
                    Do
                        wStelle = CType(Strings.Left(wChar, wMyn), Integer)
                        wzefi1 = Len(wChar) - wMyn
                        wratz = 10 ^ wzefi1
                        wFrequ = wStelle * wratz
                        wFrequ = wFrequ + wratz
                        wChar = CType(wFrequ, String)
                        wanz = Len(wChar) - wMyn
                        ' When the value gains a digit, as with 9900 + 100 = 10000, the fixed
                        ' prefix must grow by one to keep the same step. wWert records this so the
                        ' extra digit is removed again before the next outer pass.
                        If wanz > wzefi1 Then
                            wMyn = wMyn + 1                    ' MSD hat mehr 0en
                            wWert = 1
                        End If
                        wLetzte = wLetzte + 1
                    Loop Until wFrequ > fStop
                    wMyn = wMyn - wWert
                    wWert = 0
                Loop Until wLetzte > 7 Or wzefi1 = 0

                ' wx2 keeps the tick count from the search, and it decides the labelling density
                ' below.
                wx2 = wLetzte
                wChar = CType(fStart, String)
                ' The tick list starts at fStart truncated to wMyn digits. For example, fStart
                ' 3040 with wMyn 2 starts at 3000, below fStart.
                wStelle = CType(Strings.Left(wChar, wMyn), Integer)
                wzefi1 = Len(wChar) - wMyn
                wratz = 10 ^ wzefi1                           ' Pot

                wFrequ = wStelle * wratz
                wLetzte = -1
                Do
                    wChar = CType(wFrequ, String)
                    wanz = Len(wChar) - wMyn
                    ' Same prefix growth as in the search: keeps wMyn pointing at the digit that
                    ' the step counts up, even after the value gains a digit.
                    If wanz > wzefi1 Then
                        wMyn = wMyn + 1
                    End If
                    wLetzte = wLetzte + 1
                    xKoordFeld(wLetzte) = xLinks + CInt(Log10(wFrequ / fStart) * xScale)
                    DxKoordFeld(wLetzte) = DxLinks + CSng(Log10(wFrequ / fStart) * DxScale)
                    xFrequFeld(wLetzte) = wFrequ
                    ' Achsenbeschriftung:
                    If wFrequ < 1000000 Then
                        ' Labels here use floating division, so 3500 becomes 3.5k, written with
                        ' the current culture's decimal separator.
                        wTxt = CType(wFrequ / 1000, String) & "k"
                    Else
                        wTxt = CType(wFrequ / 1000000, String) & "M"
                    End If

                    ' wZiffer is the last fixed digit, the one each step increments. For 3500 with
                    ' wMyn 2 it is 5.
                    wZiffer = Mid(wChar, wMyn, 1)
                    ' Label density follows the tick count: from 50 ticks only the 0 digits, from
                    ' 20 ticks also the 5s, below 20 every tick. With 41 ticks of 100 from 3000,
                    ' labels fall on 3k, 3.5k, 4k and so on.
                    If wx2 >= 50 Then                  'Zahl à la 1-2-5
                        If wZiffer = "0" Then
                            xScaletxtFeld(wLetzte) = wTxt
                        Else
                            xScaletxtFeld(wLetzte) = ""
                        End If
                    ElseIf wx2 >= 20 Then            'Zahl à la 1-2
                        If wZiffer = "0" Or wZiffer = "5" Then
                            xScaletxtFeld(wLetzte) = wTxt
                        Else
                            xScaletxtFeld(wLetzte) = ""
                        End If
                    Else                                    'Zahl à la 1
                        xScaletxtFeld(wLetzte) = wTxt
                    End If

                    ' Digits 0 and 5 get black grid lines whatever the labelling density.
                    If wZiffer = "0" Or wZiffer = "5" Then          'xFeld für Farbe Grau
                        xColorFeld(wLetzte) = True
                    Else
                        xColorFeld(wLetzte) = False
                    End If

                    wFrequ = wFrequ + wratz
                Loop Until wFrequ > fStop Or wLetzte = 99

                maxxIndex = wLetzte
            End If
        End If

    End Sub

    ''' <summary>
    ''' Labels the axes for the current Darstellungsart. It draws the frequency labels under the
    ''' plot from the arrays filled by FrequenzachseBerechnen, then per view the y-axis numbers, a
    ''' centred title and the unit captions. The labels match the grid drawn by HilfslinienZeichnen
    ''' only while yLaenge equals yUnten minus yOben.
    ''' </summary>
    Private Sub DiagrammBeschriften()

        ' y-Achse:  hier Rs & Xs
        ' Uebergabe/globale Variable: yLaenge, yOben, yMitte, yUnten, Darstellungsart

        Dim wyLinePix As Double
        Dim wc As Integer
        Dim wtext As String
        Dim wX, ywLinks, ywRechts, wy, wYO As Integer
        Dim whalb As SizeF
        Dim i_ As Integer

        If Darstellungsart <> SMITHCHART Then              ' Smith
            ' x_Achse von links nach rechts: ist aufsteigend zu beschriften
            ' daher keine Darstellung für den Smith-Chart
            wy = yUnten + 5
            ' Textausrichtung:
            txtFormat.Alignment = StringAlignment.Center
            txtFormat.LineAlignment = StringAlignment.Near

            For i_ = 0 To maxxIndex
                wX = xKoordFeld(i_)
                ' Labels within 20 px of either edge are skipped so they do not collide with the
                ' axis ends. An empty stored text draws nothing.
                If wX > (xLinks + 20) And wX < (xRechts - 20) Then
                    wtext = xScaletxtFeld(i_)
                    Grafik.DrawString(wtext, Font8, Brushes.Black, wX, wy, txtFormat)
                End If
            Next
        End If

        ' y-Achse nach Darstellungsart (Bode/Smith)
        Select Case Darstellungsart

            Case WIRKBLIND

                ' Diagramm 1, oberes - Bode: y-Achse zweiseitig beschriften
                ' Ausrichtung:
                txtFormat.LineAlignment = StringAlignment.Center
                ' Four decades over the plot height. With yLaenge 400, a value of 100 sits 200 px
                ' above yUnten.
                yScale = yLaenge / 4           ' pro Dekade

                ywLinks = xLinks - 3         ' x-Koordinate für Text
                ywRechts = xRechts + 4
                ' RLine needs 13 entries. All must be positive,
                ' because Log10(0) is negative infinity and the Integer conversion throws.
                For i_ = 0 To 12
                    wc = RLine(i_)
                    wtext = CType(wc, String)
                    wyLinePix = Log10(wc) * yScale
                    wY = CType(wyLinePix, Integer)
                    wYO = yUnten - wY

                    ' links der Achse:
                    txtFormat.Alignment = StringAlignment.Far
                    ' The same number is drawn on both sides, blue on the left for Rs and crimson
                    ' on the right for |Xs|, because both share one logarithmic scale.
                    Grafik.DrawString(wtext, Font8, Brushes.Blue, ywLinks, wYO, txtFormat)
                    ' rechts der Achse:
                    txtFormat.Alignment = StringAlignment.Near
                    Grafik.DrawString(wtext, Font8, Brushes.Crimson, ywRechts, wYO, txtFormat)

                Next

                ' Ueberschrift:
                txtFormat.Alignment = StringAlignment.Center
                txtFormat.LineAlignment = StringAlignment.Far
                ' The title is centred on the middle of the plot. LineAlignment Far puts the
                ' bottom of its text at yOben - 10.
                ywLinks = xLinks + CType((xRechts - xLinks) / 2, Integer)
                wYO = yOben - 10
                Grafik.DrawString("Wirk- & Blindwiderstand als Funktion der Frequenz", Font10F, _
                                  Brushes.Black, ywLinks, wYO, txtFormat)


                ' Text rechtsbündig:
                txtFormat.Alignment = StringAlignment.Near
                ' wy and wY are one variable, since Visual Basic ignores case. It holds the
                ' measured label width plus 3, and the unit captions are shifted outward from the
                ' plot edges by that amount.
                whalb = Grafik.MeasureString("10000", Font8)             ' länger geht noch .........
                wY = CType(whalb.Width, Integer) + 3
                Grafik.DrawString("Rs / Ohm", Font10, Brushes.Blue, xLinks - wy, yOben - 10, txtFormat)
                ' Text linksbündig:
                txtFormat.Alignment = StringAlignment.Far
                Grafik.DrawString("|Xs| / Ohm", Font10, Brushes.Crimson, xRechts + wy, yOben - 10, txtFormat)

            Case BETRAGPHASE

                ' Diagramm 1, oberes - Bode: y-Achse zweiseitig beschriften
                ' Ausrichtung:
                txtFormat.Alignment = StringAlignment.Far
                txtFormat.LineAlignment = StringAlignment.Center
                yScale = yLaenge / 4           ' pro Dekade

                ywLinks = xLinks - 3         ' x-Koordinate für Text
                For i_ = 0 To 12
                    wc = RLine(i_)
                    wtext = CType(wc, String)
                    wyLinePix = Log10(wc) * yScale
                    wY = CType(wyLinePix, Integer)
                    wYO = yUnten - wY

                    Grafik.DrawString(wtext, Font8, Brushes.Blue, ywLinks, wYO, txtFormat)
                Next

                ' 90-0-90°
                txtFormat.Alignment = StringAlignment.Near
                ' Phase scale: 180 degrees span yLaenge, so -90 sits at yUnten, 0 in the middle
                ' and +90 at the top. With yLaenge 360, each 45-degree step is 90 px.
                wyLinePix = yLaenge / 180
                ywRechts = xRechts + 4
                For i_ = -90 To 90 Step 45
                    wYO = yUnten - CType((90 + i_) * wyLinePix, Integer)
                    ' ChrW(176) appends the degree sign.
                    wtext = CType(i_, String) & ChrW(176)
                    Grafik.DrawString(wtext, Font8, Brushes.Crimson, ywRechts, wYO, txtFormat)
                Next
                ' Ueberschrift:
                txtFormat.Alignment = StringAlignment.Center
                txtFormat.LineAlignment = StringAlignment.Far
                ywLinks = xLinks + CType((xRechts - xLinks) / 2, Integer)
                wYO = yOben - 10
                Grafik.DrawString("Scheinwiderstand & Phasenwinkel als Funktion der Frequenz", Font10F, _
                                  Brushes.Black, ywLinks, wYO, txtFormat)

                ' Text rechtsbündig:
                txtFormat.Alignment = StringAlignment.Near
                whalb = Grafik.MeasureString("10000", Font8)             ' länger geht noch .........
                wY = CType(whalb.Width, Integer) + 3
                Grafik.DrawString("|Z| / Ohm", Font10, Brushes.Blue, xLinks - wY, wYO, txtFormat)
                ' Text linksbündig:
                txtFormat.Alignment = StringAlignment.Far
                Grafik.DrawString("Phi / Grad", Font10, Brushes.Crimson, xRechts + wY, wYO, txtFormat)

            Case STEHWELLEN

                ' Diagramm 1, oberes - Bode: y-Achse beschriften
                ' Ausrichtung:
                txtFormat.Alignment = StringAlignment.Far
                txtFormat.LineAlignment = StringAlignment.Center

                ywLinks = xLinks - 3         ' x-Koordinate für Text
                For i_ = 0 To 15
                    ' SWRTab gives the text and SWRLine the pixel row directly, so both need at
                    ' least 16 entries. No scaling is applied here.
                    wtext = SWRTab(i_)
                    wYO = SWRLine(i_)                           ' festes Array
                    Grafik.DrawString(wtext, Font8, Brushes.Blue, ywLinks, wYO, txtFormat)
                Next

                ' Ueberschrift:
                txtFormat.Alignment = StringAlignment.Center
                txtFormat.LineAlignment = StringAlignment.Far
                ywLinks = xLinks + CType((xRechts - xLinks) / 2, Integer)
                wYO = yOben - 10
                Grafik.DrawString("Stehwellenverhältnis als Funktion der Frequenz", Font10F, _
                                  Brushes.Black, ywLinks, wYO, txtFormat)

                ' Text rechtsbündig:
                txtFormat.Alignment = StringAlignment.Near
                whalb = Grafik.MeasureString("1000", Font8)             ' länger geht noch .........
                wY = CType(whalb.Width, Integer) + 3
                Grafik.DrawString("SWR", Font10, Brushes.Blue, xLinks - wY, wYO, txtFormat)

            Case VIERPOL_LIN

                ' Ueberschrift:
                txtFormat.Alignment = StringAlignment.Center
                txtFormat.LineAlignment = StringAlignment.Far
                ywLinks = xLinks + CType((xRechts - xLinks) / 2, Integer)
                wYO = yOben - 10
                Grafik.DrawString("Amplitudenverhältnis und Phasendrehung als Funktion der Frequenz", Font10F, _
                                  Brushes.Black, ywLinks, wYO, txtFormat)
                ' Text rechtsbündig:
                txtFormat.Alignment = StringAlignment.Near
                whalb = Grafik.MeasureString("1.0", Font8)             ' länger geht noch .........
                wY = CType(whalb.Width, Integer) + 3
                Grafik.DrawString("Ampl.-Verh.", Font10, Brushes.Blue, xLinks - wY, wYO, txtFormat)
                ' Text linksbündig:
                txtFormat.Alignment = StringAlignment.Far
                whalb = Grafik.MeasureString("-360", Font8)
                ' The phase caption is placed right of the plot by the width of "-360" plus 14 px.
                wy = CType(whalb.Width + 14, Integer)
                Grafik.DrawString("Phasenwinkel in Grad", Font10, Brushes.Crimson, xRechts + wy, wYO, txtFormat)

                ' y-Achse von unten nach oben: ist aufsteigend zu beschriften
                ' Ausrichtung:
                txtFormat.Alignment = StringAlignment.Far
                txtFormat.LineAlignment = StringAlignment.Center

                ' aktuell 10 Skt d.h. letzter Wert ans Diagramm-ende
                yScale = 0.1 * yLaenge

                ywLinks = xLinks - 3         ' x-Koordinate für Text
                For i_ = 0 To 10
                    ' Eleven labels, 0.0 to 1.0, one per tenth of yLaenge. Format uses the current
                    ' culture's decimal separator.
                    wtext = Format(0.1 * i_, "0.0")
                    wY = CType(i_ * yScale, Integer)
                    wYO = yUnten - wY
                    Grafik.DrawString(wtext, Font8, Brushes.Blue, ywLinks, wYO, txtFormat)
                Next

                PhasenachseBeschriften()

            Case VIERPOL_LOG

                ' Ueberschrift:
                txtFormat.Alignment = StringAlignment.Center
                txtFormat.LineAlignment = StringAlignment.Far
                ywLinks = xLinks + CType((xRechts - xLinks) / 2, Integer)
                wYO = yOben - 10
                Grafik.DrawString("Dämpfung und Phasendrehung als Funktion der Frequenz", Font10F, _
                                  Brushes.Black, ywLinks, wYO, txtFormat)
                ' Text rechtsbündig:
                txtFormat.Alignment = StringAlignment.Near
                whalb = Grafik.MeasureString("-72", Font8)             ' länger geht noch .........
                wY = CType(whalb.Width, Integer) + 3
                Grafik.DrawString("Dämpfung /dB", Font10, Brushes.Blue, xLinks - wY, wYO, txtFormat)
                ' Text linksbündig:
                txtFormat.Alignment = StringAlignment.Far
                whalb = Grafik.MeasureString("-360", Font8)
                wy = CType(whalb.Width + 14, Integer)
                Grafik.DrawString("Phasenwinkel in Grad", Font10, Brushes.Crimson, xRechts + wy, wYO, txtFormat)

                ' y-Achse von unten nach oben: ist aufsteigend zu beschriften
                ' Ausrichtung:
                txtFormat.Alignment = StringAlignment.Far
                txtFormat.LineAlignment = StringAlignment.Center

                ' aktuell 13 Skt d.h. letzter Wert ans Diagramm-ende
                ' Skaliert fuer Messbereich -72dB bis 0
                yScale = (yUnten - yOben) / 12

                ywLinks = xLinks - 3         ' x-Koordinate für Text
                For i_ = 0 To 12
                    ' Label i reads 6*(i-12) dB: 0 at the top (i = 12) down to -72 at yUnten (i =
                    ' 0), one 6 dB step per twelfth of the height.
                    wtext = CType(6 * (i_ - 12), String)
                    wY = CType(i_ * yScale, Integer)
                    wYO = yUnten - wY
                    Grafik.DrawString(wtext, Font8, Brushes.Blue, ywLinks, wYO, txtFormat)
                Next

                PhasenachseBeschriften()

        End Select

    End Sub

    ''' <summary>
    ''' Draws the grid for the current Darstellungsart. Non-Smith views get vertical lines at the
    ''' computed frequency ticks plus horizontal lines at the rows DiagrammBeschriften labels. The
    ''' Smith chart gets its conductance, susceptance, resistance and reactance circles with values.
    ''' This method sets yScale itself, overwriting the value left by DiagrammBeschriften.
    ''' </summary>
    Private Sub HilfslinienZeichnen()
        ' Uebergabe/globale Variable: yLaenge, yOben, yMitte, yUnten, Darstellungsart

        Dim ywkurz As Integer
        Dim wX As Integer
        Dim ywLinks As Integer
        Dim wY As Integer
        Dim wyLinePix As Double
        ' für Smith
        Dim wr As Integer
        Dim wstx As String
        Dim wxx, wyy As Integer
        Dim wWinkel As Double
        Dim wHalbx, wHalby As Integer
        Dim whalb As SizeF
        Dim i_ As Integer

        If Darstellungsart <> SMITHCHART Then              ' Smith
            ' Hilfslinien senkrecht
            For i_ = 0 To maxxIndex

                wX = xKoordFeld(i_)
                ' Ticks on or outside the plot edges are skipped. xColorFeld picks black for major
                ' lines and grey for minor ones.
                If wX > xLinks And wX < xRechts Then
                    If xColorFeld(i_) = True Then
                        Grafik.DrawLine(StiftSchwarz, wX, yOben - 1, wX, yUnten)
                    Else
                        Grafik.DrawLine(StiftGrau20, wX, yOben - 1, wX, yUnten)
                    End If
                End If
            Next
        End If

        ' Darstellungsart Bode
        If Darstellungsart = WIRKBLIND Or Darstellungsart = BETRAGPHASE Then

            ' Hilfslinien waagrecht
            ' 4 Dekaden
            ' = Logarithmierte Darstellung, alle y-Achsen
            yScale = 0.25 * (yUnten - yOben)           ' pro Dekade

            ' Only RLine entries 1 to 12 get a line; entry 0 is labelled but gets none. Entries 3,
            ' 6 and 9 are drawn black.
            For i_ = 1 To 12
                wY = RLine(i_)
                wyLinePix = Log10(wY) * yScale
                ywkurz = CType(wyLinePix, Integer)
                ywLinks = yUnten - ywkurz
                If i_ = 3 Or i_ = 6 Or i_ = 9 Then                   ' die 10er Linien deutlich:
                    Grafik.DrawLine(StiftSchwarz, xLinks, ywLinks, xRechts, ywLinks)
                Else
                    Grafik.DrawLine(StiftGrau20, xLinks, ywLinks, xRechts, ywLinks)
                End If
            Next
        ElseIf Darstellungsart = STEHWELLEN Then
            ' Hilfslinien waagrecht
            ' SWR: nichtlinear steigend
            ' auf X alle Werte lt. Inhalt des Arrays
            For i_ = 1 To 15
                ywLinks = SWRLine(i_)

                ' Entry 0 of SWRLine gets no line. Entries 3, 7 and 10 are drawn black.
                If i_ = 3 Or i_ = 7 Or i_ = 10 Then
                    Grafik.DrawLine(StiftSchwarz, xLinks, ywLinks, xRechts, ywLinks)
                Else
                    Grafik.DrawLine(StiftGrau20, xLinks, ywLinks, xRechts, ywLinks)
                End If
            Next
        ElseIf Darstellungsart = VIERPOL_LIN Then
            ' Hilfslinien waagrecht
            ' Amplitudenverhältnis:  lin. Achse
            ' 0.1 - 0.2 - 0.3 ......
            yScale = (yUnten - yOben) / 10      ' 10 gezaehlt, beschriftet
            For i_ = 0 To 10
                ywkurz = CType(i_ * yScale, Integer)
                ywLinks = yUnten - ywkurz
                ' Black lines at the rows labelled 0.0, 0.5 and 1.0.
                If i_ = 0 Or i_ = 5 Or i_ = 10 Then
                    Grafik.DrawLine(StiftSchwarz, xLinks, ywLinks, xRechts, ywLinks)
                Else
                    Grafik.DrawLine(StiftGrau20, xLinks, ywLinks, xRechts, ywLinks)
                End If
            Next
        ElseIf Darstellungsart = VIERPOL_LOG Then
            yScale = (yUnten - yOben) / 12      '12 Stufen, beschriftet
            For i_ = 0 To 12
                ywkurz = CType(i_ * yScale, Integer)
                ywLinks = yUnten - ywkurz
                ' By the labelling 6*(i-12), i = 2, 7 and 12 are the -60, -30 and 0 dB rows.
                If i_ = 2 Or i_ = 7 Or i_ = 12 Then
                    Grafik.DrawLine(StiftSchwarz, xLinks, ywLinks, xRechts, ywLinks)
                Else
                    Grafik.DrawLine(StiftGrau20, xLinks, ywLinks, xRechts, ywLinks)
                End If
            Next
        ElseIf Darstellungsart = SMITHCHART Then        ' Smith-Chart
            'hilfslinien fuer Widerstandskreise

            txtFormat.Alignment = StringAlignment.Center
            txtFormat.LineAlignment = StringAlignment.Center

            ' Leitwerte ohmsch:
            For i_ = 0 To 7
                ' G1 is a shared field overwritten here, and R1 entries must be non-zero. The
                ' radius is Smith_r/(1 + G1/G0), so G1 equal to G0 gives half of Smith_r. The
                ' centre sits wr right of the left rim, so each circle touches the left end of the
                ' horizontal axis.
                G1 = 1 / R1(i_)            'G=1/R
                wr = CType((Smith_r * G0 / (G1 + G0)), Integer)
                wxx = xMitte - (Smith_r - wr)            ' Waagrechte Koord. des Mittelpunktes
                wyy = yMitte + wr
                ' The value is shown with up to five decimals, at the bottom point of its circle
                ' (yMitte + wr).
                wstx = Format(G1, "0.#####")

                whalb = Grafik.MeasureString(wstx, Font8)
                wHalbx = CType((whalb.Width / 2), Integer) - 1
                whalb = Grafik.MeasureString(wstx, Font8)
                wHalby = CType((whalb.Height / 2), Integer) - 1

                Kreisbogen(FarbeLeichtGruen, 1, wxx, yMitte, wr, 0, 360)
                ' The rectangle blanks the circle under the label, so the circle must be drawn
                ' before the fill and the text after it.
                Grafik.FillRectangle(FuellFarbeLeinwand, wxx - wHalbx, wyy - wHalby, 2 * wHalbx, 2 * wHalby)
                Grafik.DrawString(wstx, Font8, FuellFarbeLeichtGruen, wxx, wyy, txtFormat)
            Next

            ' Blindwiderstandskreise
            ' 5.. unendlich
            phiStart = 270                  ' 12 h-Winkel
            ' Capacitive susceptance arcs. B1 is 0.2 for i = 0, then 0.08, 0.04, 0.02 and so on
            ' down to 0.00125 for i = 7. B1 is a shared field, and the radius is Smith_r*B1/G0.
            For i_ = 0 To 7
                If i_ = 0 Then
                    B1 = 0.2
                Else
                    B1 = 1 / (6.25 * 2 ^ i_)
                End If
                wr = CType((Smith_r * B1 / G0), Integer)

                ' to calculate last angle of the segment
                phiEnd = phiStart + CSng(2 * Gradmass * Atan2(Smith_r, wr))

                ' The centre lies wr above the left rim, so phiStart 270, the circle's bottom, is
                ' that rim point. The angle between the directions from this centre to the rim
                ' point and to the chart centre is Atan2(Smith_r, wr), so twice it spans exactly
                ' the part of the arc inside the outer circle.
                Kreisbogen(FarbeLeichtLila, 1, xMitte - Smith_r, yMitte - wr, wr, phiStart, phiEnd)
            Next
            ' ind. Blindw. 4 ...0
            phiStart = 90                        ' 6 h
            For i_ = 0 To 7               '- 0.2, -0.5, -1, -2, -4, -10, -50
                If i_ = 0 Then
                    B1 = -0.2
                Else
                    B1 = -1 / (6.25 * 2 ^ i_)
                End If
                ' The inductive side mirrors this below the axis: the centre sits wr below the
                ' left rim, and the arc starts at 90, the circle's top, sweeping the other way.
                wr = CType((Smith_r * Abs(B1) / G0), Integer)

                ' to calculate last angle of the segment
                phiEnd = phiStart - CSng(2 * Gradmass * Atan2(Smith_r, wr))

                Kreisbogen(FarbeLeichtLila, 1, xMitte - Smith_r, yMitte + wr, wr, phiStart, phiEnd)
            Next

            ' Wirkwiderstandskreise 
            ' 5.. unendlich
            For i_ = 0 To 7
                ' Resistance circles: the radius is Smith_r*Z0/(R1+Z0), so R1 equal to Z0 gives
                ' half of Smith_r. The centre sits wr left of the right rim, so each circle
                ' touches the right end of the axis.
                wr = CType((Smith_r * Z0 / (R1(i_) + Z0)), Integer)
                wxx = xMitte + (Smith_r - wr)            ' Waagrechte Koord. des Mittelpunktes
                wyy = yMitte + wr
                wstx = Format(R1(i_), "0.#")

                whalb = Grafik.MeasureString(wstx, Font8)
                wHalbx = CType((whalb.Width / 2), Integer) - 1
                whalb = Grafik.MeasureString(wstx, Font8)
                wHalby = CType((whalb.Height / 2), Integer) - 1

                Kreisbogen(FarbeLeichtblau, 1, wxx, yMitte, wr, 0, 360)
                Grafik.FillRectangle(FuellFarbeLeinwand, wxx - wHalbx, wyy - wHalby, 2 * wHalbx, 2 * wHalby)
                Grafik.DrawString(wstx, Font8, FuellFarbeLeichtBlau, wxx, wyy, txtFormat)
            Next

            ' 12-0-6-Stunden-Zwangsbedingung, ab h12:
            ' only for "50" - Circle, the angles are with +-90 degree:
            ' 1. Blindwiderstandskreise, +j_
            phiStart = 270               ' 12 h-Winkel
            For i_ = 0 To 7
                ' Reactance arcs for +jX: the radius is Smith_r*Z0/X1, with the centre wr above
                ' the right rim. The arc starts at the circle's bottom and sweeps clockwise into
                ' the chart. X1 entries must be non-zero.
                wr = CType((Smith_r * Z0 / X1(i_)), Integer)

                ' to calculate last angle of the segment
                phiEnd = phiStart - CSng(2 * Gradmass * Atan2(Smith_r, wr))
                wstx = "j " & Format(X1(i_), "0.#")

                'calculate where to print the value of the angle
                wWinkel = Atan2(2 * X1(i_) * Z0, X1(i_) ^ 2 - Z0 ^ 2)
                ' The angle is that of the reflection coefficient (jX - 50)/(jX + 50), which is
                ' where this reactance circle meets the outer circle. Example: X1 = 50 gives 90
                ' degrees, a label straight above the centre. The label sits 16 px beyond the rim
                ' horizontally and 10 px vertically.
                wxx = xMitte + CInt((Smith_r + 16) * Cos(wWinkel))
                wyy = yMitte - CInt((Smith_r + 10) * Sin(wWinkel))

                Kreisbogen(FarbeLeichtRot, 1, xMitte + Smith_r, yMitte - wr, wr, phiStart, phiEnd)

                Grafik.DrawString(wstx, Font8, Brushes.Black, wxx, wyy, txtFormat)
            Next

            ' 2. Blindwiderstandskreise, -j_
            phiStart = 90                        ' rechts=6 h-Winkel
            For i_ = 0 To 7
                ' Negating X1 makes wr negative, so the centre yMitte - wr lies below the right
                ' rim, and Abs(wr) is passed as the radius.
                wr = CType((Smith_r * Z0 / -X1(i_)), Integer)
                wstx = "-j " & Format(X1(i_), "0.#")

                'calculate where to print the value of the angle
                wWinkel = Atan2(2 * -X1(i_) * Z0, X1(i_) ^ 2 - Z0 ^ 2)
                ' For -jX the label angle is negative, which places these values below the axis,
                ' 18 px beyond the rim horizontally.
                wxx = xMitte + CInt((Smith_r + 18) * Cos(wWinkel))
                wyy = yMitte - CInt((Smith_r + 10) * Sin(wWinkel))

                ' to calculate last angle of the segment
                phiEnd = 360 + phiStart - 2 * Gradmass * Atan2(Smith_r, wr)

                ' With wr negative, Atan2 returns pi minus the +j angle. Adding 360 therefore ends
                ' the arc the same span beyond 90 as the +j arc ends before 270, so it runs
                ' counterclockwise from the circle's top into the chart.
                Kreisbogen(FarbeLeichtRot, 1, xMitte + Smith_r, yMitte - wr, Abs(wr), phiStart, phiEnd)

                Grafik.DrawString(wstx, Font8, Brushes.Black, wxx, wyy, txtFormat)
            Next

            ' horizontale 0-Ohm-Linie

            Grafik.DrawLine(StiftGrau50, xMitte - Smith_r, yMitte, xMitte + Smith_r, yMitte)
            ' A short tick marks the chart centre. The "50" under it gets a blanked 16 by 11 px
            ' background so grid lines do not cross it.
            Grafik.DrawLine(StiftSchwarz, xMitte, yMitte - 5, xMitte, yMitte + 5)
            txtFormat.Alignment = StringAlignment.Far        'rechtsbündig
            txtFormat.LineAlignment = StringAlignment.Center
            Grafik.DrawString("0 Ohm", Font8, Brushes.Black, xMitte - Smith_r - 5, yMitte, txtFormat)
            txtFormat.Alignment = StringAlignment.Near
            Grafik.DrawString("Unendlich", Font8, Brushes.Black, xMitte + Smith_r + 4, yMitte, txtFormat)
            txtFormat.Alignment = StringAlignment.Center
            txtFormat.LineAlignment = StringAlignment.Near
            Grafik.FillRectangle(FuellFarbeLeinwand, xMitte - 8, yMitte + 6, 16, 11)
            Grafik.DrawString("50", Font8, Brushes.Black, xMitte, yMitte + 5, txtFormat)

            ' Kreisbogen, grau, Uebergabe: Farbe, Stiftdicke, XM, YM, r, Startwinkel, Endwinkel
            Kreisbogen(Color.Gray, 2, xMitte, yMitte, Smith_r, 0, 360)

        End If

    End Sub

    ''' <summary>
    ''' Draws one arc of the circle with centre (x, y) and radius r, using a pen of width d that is
    ''' disposed after the call. sta and stp count counterclockwise on screen from the right-hand
    ''' direction. Negating them converts to the clockwise angles DrawArc expects, so 90 is the top
    ''' of the circle and a stp above sta sweeps counterclockwise.
    ''' </summary>
    Private Sub Kreisbogen(ZeichenFarbe As Color, d As Integer, x As Integer, y As Integer, r As Integer, sta As Single, stp As Single)
        ' Zufuhr: x,y = Mittelpunkt
        '         r = Radius
        '         d = StiftDurchmesser
        '         sta, stp = Start- und Endwinkel
        Using Stift As New Pen(ZeichenFarbe, d)
            Grafik.DrawArc(Stift, CType(x - r, Single), CType(y - r, Single), _
                           CType(2 * r, Single), CType(2 * r, Single), -sta, sta - stp)
        End Using

    End Sub

    ''' <summary>
    ''' Draws the same arc as Kreisbogen, but on the caller's Graphics and with Single values, so
    ''' fractional centres and radii are not rounded.
    ''' </summary>
    Private Sub DKreisbogen(ByVal G As Graphics, ByVal Farbe As Color, ByVal d As Single, ByVal x As Single, ByVal y As Single, _
                            ByVal r As Single, ByVal sta As Single, ByVal stp As Single)
        ' d = StiftDurchmesser

        Using Stift As New Pen(Farbe, d)
            G.DrawArc(Stift, x - r, y - r, 2 * r, 2 * r, -sta, sta - stp)
        End Using

    End Sub


End Class
