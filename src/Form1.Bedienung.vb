Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO

Imports System.Math
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Deklarationen"


#Region "Konstanten"


#End Region


#Region "Variablen"

    'Gemeinsam von beiden Routinen (Bildschirm und entsprechende Drucker) verwendete Variablen
    '-------------------------------------------------------------------------------------------

    'dies sind die auf dem Papier stehenden Bereiche unter Berücksichtigung des rechten/unteren Papierrands
    ' die Bereichsanfänge sind immer links/oben

    'diese sind wieder Abmessungen:

    ' bei Smith-Chart ist der Kreis viel höher als breit
    ' Im folgenden außerdem:
    ' DyMitte


    ' folgende Variablen bisher nur drucken


#End Region

#Region "Steuerelemente"

#End Region


#End Region

#Region "Drucken"

#Region "Darstellung geometrisch"

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        'für Marker-Bewegung: angeklickte Markierung am Cursor festhalten

        Dim i As Integer, xM(5) As Integer
        Dim dx As Integer, dxMin As Single, MarkerNo As Integer
        Dim h As Integer, ua As Integer

        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Nur wenn die linke Maustaste gedrückt wird, darf ein Marker gehandhabt werden,
        ' sie muss zum Verschieben von Markern gedrückt bleiben (MouseMove)

        If Darstellungsart = SMITHCHART Then
            'Prüfung, ob Smith-Diagramm angeklickt wurde
            If (e.X - xMitte) ^ 2 + (e.Y - yMitte) ^ 2 < Smith_r ^ 2 Then
                ' die 4 Marker-Positionen für Smith
                dxMin = 5000
                ' Strict < means equal distances go to the lower marker number. If no marker is
                ' closer than 5000 pixels, MarkerNo stays 0 and no scrollbar moves.
                For i = 1 To 4
                    ' dM holds the marker distances first and is then overwritten by all 267 point
                    ' distances, so it needs at least MaxPoint + 1 elements.
                    dM(i) = Math.Sqrt((e.X - xMalt(i)) ^ 2 + (e.Y - yMaalt(i)) ^ 2)
                    If dM(i) < dxMin Then
                        dxMin = dM(i)
                        MarkerNo = i
                    End If
                Next i
                ' The sentinel is reset so the nearest curve point is searched independently of
                ' the marker search. That point, not the raw click, sets the marker position.
                dxMin = 5000
                ' Die 267 Frequenzmesswerte prüfen
                For i = 0 To MaxPoint
                    dM(i) = Math.Sqrt((e.X - xSmithFeld(FeldzeigerNeu, i)) ^ 2 + (e.Y - ySmithFeld(FeldzeigerNeu, i)) ^ 2)
                    If dM(i) < dxMin Then
                        dxMin = dM(i)
                        dx = i
                    End If
                Next
                Select Case MarkerNo

                    Case 1
                        ' The curve point index 0..266 is scaled to the scrollbar range. With
                        ' Maximum 534, point 133 gives 133 × 534 / 267 = 266.
                        HScrollBar1.Value = CInt(dx * HScrollBar1.Maximum / (MaxPoint + 1))
                        MarkerFokus = 1
                        HScrollBar1.Focus()

                    Case 2
                        HScrollBar2.Value = CInt(dx * HScrollBar2.Maximum / (MaxPoint + 1))
                        MarkerFokus = 2
                        HScrollBar2.Focus()

                    Case 3
                        HScrollBar3.Value = CInt(dx * HScrollBar3.Maximum / (MaxPoint + 1))
                        MarkerFokus = 3
                        HScrollBar3.Focus()

                    Case 4
                        HScrollBar4.Value = CInt(dx * HScrollBar4.Maximum / (MaxPoint + 1))
                        MarkerFokus = 4
                        HScrollBar4.Focus()

                End Select
            End If

        Else
            If e.X > xLinks And e.X < xRechts And e.Y < yUnten And e.Y > yOben Then

                ' In the cartesian view the scrollbar value is the pixel offset from the left
                ' frame edge, so the click offset is used unchanged.
                h = e.X - xLinks
                xM(1) = HScrollBar1.Value
                xM(2) = HScrollBar2.Value
                xM(3) = HScrollBar3.Value
                xM(4) = HScrollBar4.Value

                ' The search starts at the chart width, so the marker with the smallest pixel
                ' distance to the click wins. Ties go to the lower number.
                dx = xLaenge
                For i = 1 To 4
                    ua = Math.Abs(xM(i) - h)
                    If ua < dx Then dx = ua : MarkerNo = i
                Next i
                Select Case MarkerNo
                    Case 1
                        MarkerFokus = 1
                        HScrollBar1.Focus()
                        HScrollBar1.Value = h
                    Case 2
                        MarkerFokus = 2
                        HScrollBar2.Focus()
                        HScrollBar2.Value = h
                    Case 3
                        MarkerFokus = 3
                        HScrollBar3.Focus()
                        HScrollBar3.Value = h
                    Case 4
                        MarkerFokus = 4
                        HScrollBar4.Focus()
                        HScrollBar4.Value = h
                End Select
            End If
        End If
        ' Runs after every left click, even outside the chart.
        MarkerAktualisieren()
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        'für Marker-Bewegung (angeklickte Markierung am Cursor festhalten)

        Dim i As Integer
        Dim dx As Integer, dxMin As Double
        Dim h As Integer
        Dim dxy(MaxPoint) As Double


        ' Only MarkerFokus from the last MouseDown decides which marker follows the cursor. No
        ' nearest-marker search is done here.
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Nur wenn die linke Maustaste gedrückt wird, darf ein Marker gehandhabt werden,
        ' sie muss zum Verschieben von Markern gedrückt bleiben (MouseMove)

        If Darstellungsart = SMITHCHART Then

            If (e.X - xMitte) ^ 2 + (e.Y - yMitte) ^ 2 < Smith_r ^ 2 Then

                dxMin = 5000
                ' The cursor snaps to the nearest of the 267 points of curve set FeldzeigerNeu.
                ' This uses the same index-to-scrollbar scaling as MouseDown.
                For i = 0 To MaxPoint
                    dxy(i) = Math.Sqrt((e.X - xSmithFeld(FeldzeigerNeu, i)) ^ 2 + (e.Y - ySmithFeld(FeldzeigerNeu, i)) ^ 2)
                    If dxy(i) < dxMin Then
                        dxMin = dxy(i)
                        dx = i
                    End If
                Next

                ' dx ist die Punktnummer für xSmithFeld() und ySmithFeld() = Translation ins Leitwertdiagramm
                Select Case MarkerFokus
                    Case 1
                        HScrollBar1.Value = CInt(dx * HScrollBar1.Maximum / (MaxPoint + 1))
                    Case 2
                        HScrollBar2.Value = CInt(dx * HScrollBar2.Maximum / (MaxPoint + 1))
                    Case 3
                        HScrollBar3.Value = CInt(dx * HScrollBar3.Maximum / (MaxPoint + 1))
                    Case 4
                        HScrollBar4.Value = CInt(dx * HScrollBar4.Maximum / (MaxPoint + 1))
                End Select
            End If

        Else

            If e.X > xLinks And e.X < xRechts And e.Y < yUnten And e.Y > yOben Then
                h = e.X - xLinks
                Select Case MarkerFokus
                    Case 1
                        HScrollBar1.Value = h
                    Case 2
                        HScrollBar2.Value = h
                    Case 3
                        HScrollBar3.Value = h
                    Case 4
                        HScrollBar4.Value = h
                End Select
            End If
        End If

        MarkerAktualisieren()
    End Sub

    Private Sub Button_2m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_2m.Click

        ' The stop value follows from Timer3_Tick 100 ms after the start value, so STA always
        ' reaches the device before STP.
        SerialPort1.Write("STA" & 144000000 & vbCr)  ' im STA-Befehl 2m-Band vorgeben, um Unterdrückung zu verhindern

        ' Wert2 keeps the stop frequency until the tick. A second band click before then replaces
        ' it, so only the last band's stop is sent.
        Wert2 = 146000000

        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_6m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_6m.Click
        SerialPort1.Write("STA" & 50080000 & vbCr)
        Wert2 = 51000000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_10m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_10m.Click
        SerialPort1.Write("STA" & 28000000 & vbCr) ' im STA-Befehl 10m-Band vorgeben, um Unterdrückung zu verhindern
        Wert2 = 29700000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_12m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_12m.Click
        SerialPort1.Write("STA" & 24890000 & vbCr)
        Wert2 = 24990000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_15m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_15m.Click
        SerialPort1.Write("STA" & 21000000 & vbCr)
        Wert2 = 21450000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_17m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_17m.Click
        SerialPort1.Write("STA" & 18068000 & vbCr)
        Wert2 = 18168000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_20m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_20m.Click
        SerialPort1.Write("STA" & 14000000 & vbCr)
        Wert2 = 14350000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_30m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_30m.Click
        SerialPort1.Write("STA" & 10100000 & vbCr)
        Wert2 = 10150000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_40m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_40m.Click
        SerialPort1.Write("STA" & 7000000 & vbCr)
        Wert2 = 7200000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_80m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_80m.Click
        SerialPort1.Write("STA" & 3500000 & vbCr)
        Wert2 = 3800000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_160m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_160m.Click
        SerialPort1.Write("STA" & 1810000 & vbCr)
        Wert2 = 2000000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_2200m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_2200m.Click
        SerialPort1.Write("STA" & 135700 & vbCr) ' im STA-Befehl 2200m-Band vorgeben, um Unterdrückung zu verhindern
        Wert2 = 137800
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_4m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_4m.Click
        SerialPort1.Write("STA" & 70000000 & vbCr)
        Wert2 = 70400000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_60m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_60m.Click
        SerialPort1.Write("STA" & 5250000 & vbCr)
        Wert2 = 5450000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_120m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_120m.Click
        SerialPort1.Write("STA" & 2300000 & vbCr)
        Wert2 = 2495000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Button_630m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_630m.Click
        SerialPort1.Write("STA" & 470000 & vbCr)
        Wert2 = 481000
        Timer3.Interval = 100 : Timer3.Start()
        'weitere Arbeit erst nach Aufruf von Timer3_Tick()
    End Sub

    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Stopped first so the tick acts once per band click.
        Timer3.Stop()
        SerialPort1.Write("STP" & Wert2 & vbCr)
    End Sub

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim txt1 As String

        If e.KeyChar <> ControlChars.Cr Then Exit Sub
        'Wenn Taste <Return> gedrückt wurde, dann wird die Eingabe verarbeitet

        txt1 = TextBox1.Text
        Dim ua As Integer = FrequenzLesen(txt1, 1)
        ' The start may not exceed the current stop or fall below fmin. The upper check comes
        ' first, so a value of 0 from a failed parse lands in the lower branch.
        If ua > fStop Then

            If MsgBox("Wert zu hoch" & vbCrLf & "Auf Stop-Frequenz einstellen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                fStartSenden(fStop)
            Else
                Restauriere_fStart()
            End If

        ElseIf ua < fmin Then

            If MsgBox("Wert zu niedrig!" & vbCrLf & "Auf Mindestwert einstellen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                fStartSenden(fmin)
            Else
                Restauriere_fStart()
            End If

        Else

            fStartSenden(ua)

        End If


    End Sub

    ''' <summary>
    ''' On a port error the box falls back to the last known fStart, so the display never shows a
    ''' value the device did not get.
    ''' </summary>
    Private Sub fStartSenden(ByVal Wert As Integer)
        Try
            SerialPort1.Write("STA" & Wert & vbCr)
        Catch ex As Exception
            MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            Restauriere_fStart()
        End Try
    End Sub

    Private Sub Restauriere_fStart()
        Dim q As Double
        ' Values above 1 MHz are shown in MHz, others in kHz. 14000000 gives "14.000M", 500000
        ' gives "500.000k", and exactly 1000000 gives "1000.000k".
        If fStart > 1000000 Then
            q = fStart * 0.000001
            TextBox1.Text = Format(q, "0.000") & "M"
        Else
            q = fStart * 0.001
            TextBox1.Text = Format(q, "0.000") & "k"
        End If
    End Sub

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress


        Dim txt2 As String

        If e.KeyChar <> ControlChars.Cr Then Exit Sub
        'weitere Arbeit erst nach <Return> (Carriage Return)

        'Damit wird der Wert der Zeile 0 (es gibt eigentlich nur 1 Zeile) aus der Textbox
        'zugewiesen.
        txt2 = TextBox2.Text
        Dim ux As Integer = FrequenzLesen(txt2, 2)
        ' The stop may not fall below fStart or exceed fmax, mirroring the start checks.
        If ux < fStart Then
            If MsgBox("Wert zu niedrig!" & vbCrLf & "Auf Startfrequenz einstellen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                fStopSenden(fStart)
            Else
                Restauriere_fStop()
            End If

        ElseIf ux > fmax Then
            If MsgBox("Wert zu hoch!" & vbCrLf & "Auf Höchstwert einstellen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                fStopSenden(fmax)
            Else
                Restauriere_fStop()
            End If
        Else
            fStopSenden(ux)

        End If

    End Sub

    Private Sub fStopSenden(ByVal Wert As Integer)
        Try
            SerialPort1.Write("STP" & Wert & vbCr)
        Catch ex As Exception
            MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            Restauriere_fStop()
        End Try
    End Sub

    Private Sub Restauriere_fStop()
        Dim q As Double
        If fStop > 1000000 Then
            q = fStop * 0.000001
            TextBox2.Text = Format(q, "0.000") & "M"
        Else
            q = fStop * 0.001
            TextBox2.Text = Format(q, "0.000") & "k"
        End If

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        ' Nur Ziffern werden gesendet

        Dim f As Integer
        Dim j As Integer
        Dim t1 As String
        Dim t2 As String
        Dim ch As Char
        Dim ua As Integer
        Dim DK As Boolean = False

        If e.KeyChar <> ControlChars.Cr Then Exit Sub
        'Wenn Taste <Return> gedrückt wurde, dann wird die Eingabe verarbeitet

        If TextBox3.TextLength > 0 Then
            t1 = TextBox3.Lines(0)

            If Dezimalkomma = True Then
                t1 = t1.Replace(".", ",")
            Else
                t1 = t1.Replace(",", ".")
            End If

            t2 = ""
            f = Len(t1)
            ' Only digits and the first dot or comma are kept. "1,25 m" becomes "1,25".
            For j = 1 To f

                ch = CChar(Mid(t1, j, 1))
                ua = Asc(ch)

                If ua > 47 And ua < 58 Then
                    t2 = t2 & ch
                ElseIf DK = False And (ua = 44 Or ua = 46) Then
                    'Zahlen zwischen 48 und 57 (Dezimalwerte von '0' bis '9') werden 
                    'in T2 übertragen. Wenn ein Punkt oder Komma kommt, wird nur der erste übertragen.

                    t2 = t2 & ch
                    DK = True
                End If
            Next j
            If Len(t2) > 0 Then ' eine Zahl wurde eingegeben
                'Runden auf Ganzzahl = Multiplikation mit 100 -> in cm
                ua = CInt(Math.Round(100 * CDbl(t2)))
            Else
                ' lGeometr becomes -1 only if text was present without a digit. An empty box sends
                ' 0 and keeps lGeometr.
                ua = 0
                lGeometr = -1 'ungültig auch für DrawModus
            End If
        Else
            ua = 0
        End If

        Try
            SerialPort1.Write("LAE" & ua & vbCr) 'aber immer senden
        Catch ex As Exception
            MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            TextBox3.Text = lGeometr & " m"
        End Try
    End Sub


    ''' <summary>
    ''' txt1 is ByRef, so the separator swap below also changes the caller's string. TextboxNo picks
    ''' which box is restored on a parse error: 1 for start, 2 for stop.
    ''' </summary>
    Private Function FrequenzLesen(ByRef txt1 As String, ByVal TextboxNo As Integer) As Integer

        Dim i As Integer
        Dim ch As Char

        Dim ua As Integer
        Dim Multiplikator As Integer
        Dim DK As Boolean
        Dim txt2 As String


        ' Dot and comma are mapped to the separator that Dezimalkomma selects, so either key works
        ' for the later CDbl.
        If Dezimalkomma = True Then
            txt1 = txt1.Replace(".", ",")
        Else
            txt1 = txt1.Replace(",", ".")
        End If


        DK = False : Multiplikator = 1

        txt2 = ""


        Dim k1 As Integer = Len(txt1)
        For i = 1 To k1
            ch = CChar(Mid(txt1, i, 1)) : ua = Asc(ch) 'Integer:0...255
            If ua > 47 And ua < 58 Then
                'Zahlen zwischen 48 und 57 (Dezimalwerte von '0' bis '9') werden 
                'in txt2 übertragen.

                txt2 = txt2 & ch

            ElseIf DK = False And (ua = 44 Or ua = 46) Then
                'Nur das erste Komma bzw. der erste Punkt wird übertragen.
                'Komma oder Punkt haben die ASCII-Codes 44 bzw. 46

                txt2 = txt2 & ch
                DK = True
            ElseIf ua = 75 Or ua = 107 Then
                If DK = False Then 'K steht für kilo, ersetzt das Dezimalzeichen, falls noch keines kam
                    If Dezimalkomma = True Then
                        txt2 = txt2 & ","
                    Else
                        txt2 = txt2 & "."
                    End If

                    DK = True
                End If
                Multiplikator = 1000
            ElseIf ua = 77 Or ua = 109 Then
                If DK = False Then 'M steht für mega
                    If Dezimalkomma = True Then
                        txt2 = txt2 & ","
                    Else
                        txt2 = txt2 & "."
                    End If
                    DK = True
                End If
                Multiplikator = 1000000
            End If
        Next i

        Try
            ' Digits, the first separator and a k/M suffix have been collected, so this parses in
            ' the current culture. An empty or oversized result throws; the handler shows the
            ' message, restores the box and leaves the return value 0. The callers then treat that
            ' 0 as too low and ask a second time.
            FrequenzLesen = CInt(CDbl(txt2) * Multiplikator)
        Catch ex As Exception
            MsgBox("Kann Eingabe nicht lesen." & vbCrLf & ex.Message, MsgBoxStyle.Information)
            ' alte Werte rekonstruieren, um Ereignishandler zu verlassen
            If TextboxNo = 1 Then Restauriere_fStart() Else If TextboxNo = 2 Then Restauriere_fStop()
        End Try

    End Function

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownClosed

        ' SelectedIndex is -1 when nothing is selected, and that value is sent as is.
        SerialPort1.Write("TYP" & ComboBox1.SelectedIndex & vbCr)

        ' Redraws only once per change; the following HF evaluation updates the curve.
        GrafikAktualisieren()  ' nur 1mal pro Änderung, anschließend kommt HF-Auswertung
    End Sub

#End Region

#Region "Speicher-Buttons 0 bis 7"
    Private Sub Button0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button0.Click

        SerialPort1.Write("MEM0" & vbCr)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        SerialPort1.Write("MEM1" & vbCr)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        SerialPort1.Write("MEM2" & vbCr)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        SerialPort1.Write("MEM3" & vbCr)

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        SerialPort1.Write("MEM4" & vbCr)

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        SerialPort1.Write("MEM5" & vbCr)

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        SerialPort1.Write("MEM6" & vbCr)

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        SerialPort1.Write("MEM7" & vbCr)

    End Sub

#End Region

#Region "Kurvendatei Speichern/Lesen"

    Private Sub KurvendateiSpeichern(ByVal Dateiname As String)

        Dim i As Int32
        Dim s, sM, sY, sD, sh, sMin, ss As String
        Dim a, b, c As String

        sM = Format(Now.Month, "00") : sD = Format(Now.Day, "00") : sY = Format(Now.Year, "0000")
        sh = Format(Now.Hour, "00") : sMin = Format(Now.Minute, "00") : ss = Format(Now.Second, "00")
        ' The date and time go into a marker line with its own format tag after the semicolon.
        ' Hours are formatted 0..23.
        s = "#" & sM & "/" & sD & "/" & sY & " " & sh & ":" & sMin & ":" & ss & ";#MM/dd/yyyy hh:mm:ss#"

        ' An existing file of this name is overwritten.
        Dim sw As New StreamWriter(Dateiname)

        sw.WriteLine("PELDERIX-VA_Mk3 - Kurvendatei")
        sw.WriteLine("maschinenlesbare Datei - keinesfalls Aenderungen vornehmen!")
        sw.WriteLine(s)
        sw.WriteLine()
        ' Any mode other than ZWEIPOL is written as VIERPOL.
        If Betriebsart = ZWEIPOL Then
            sw.WriteLine("Betriebsart:;ZWEIPOL")
        Else
            sw.WriteLine("Betriebsart:;VIERPOL")
        End If
        '---
        sw.WriteLine("fStart:;" & fStart)
        sw.WriteLine("fStop:;" & fStop)
        sw.WriteLine("lGeom:;" & lGeometr)
        ' CableNo must be a valid index into ComboBox1.Items, or this line throws.
        sw.WriteLine("Type:;" & CStr(ComboBox1.Items.Item(CableNo)))
        '---
        sw.WriteLine("Marker 1:;" & Marker1Rel)
        sw.WriteLine("Marker 2:;" & Marker2Rel)
        sw.WriteLine("Marker 3:;" & Marker3Rel)
        sw.WriteLine("Marker 4:;" & Marker4Rel)
        sw.WriteLine()
        '---
        If Betriebsart = ZWEIPOL Then
            sw.WriteLine("Pkt.-Nr;Frequenz;real;imaginaer")
            For i = 0 To MaxPoint
                a = ";" & CStr(Frequenz(i))
                b = ";" & Format(Wirkwiderstand(i), "0.0")
                c = ";" & Format(Blindwiderstand(i), "0.0")
                s = CStr(i) & a & b & c
                sw.WriteLine(s)
            Next i
        Else
            sw.WriteLine("Pkt.-Nr;Frequenz;Amplitude;Phase in Grad")
            For i = 0 To MaxPoint
                a = ";" & CStr(Frequenz(i))
                b = ";" & Format(Amplitude(i), "0.0000")
                c = ";" & Format(VNAPhase(i), "0.0")
                s = CStr(i) & a & b & c
                sw.WriteLine(s)
            Next i
        End If
        sw.Close()

        ' Reached only if every write succeeded.
        KurveSpeichernMenuItem.Enabled = True

    End Sub

#End Region

#Region "Timer-Routinen"

    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        BedienelementeStatus(0)    ' Deaktiviert alle Bedienpanels
        ' The interval is set on each tick, so only the first tick may use a different interval.
        Timer4.Interval = 1000
        ShowCnt += 1
        ' ShowCnt alternates 0/1, so the title flashes with the warning once per second.
        ShowCnt = ShowCnt And &H1
        If ShowCnt = 0 Then
            Me.Text = "PELDERIX-VA Mk3:   Kommunikation zum Messgerät unterbrochen!"
        Else
            Me.Text = "PELDERIX-VA Mk3:"
        End If

    End Sub

#End Region

#Region "Druckvorbereitungen"
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Layout is skipped until initialisation, because the size already changes while the form
        ' is built.
        If initialisiert = True Then Grafik = Me.CreateGraphics() : Platzierungen()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim G As Graphics
        G = e.Graphics
        ' Papiereinheit 1 mm
        G.PageUnit = GraphicsUnit.Millimeter
        'Skalierung 1:1
        G.PageScale = 1.0F
        'DBreite und DHoehe dimensionieren Bereich
        DBreite = G.VisibleClipBounds.Width
        DHoehe = G.VisibleClipBounds.Height
        Dx0 = 0 ' Ränder
        Dy0 = 0

        ' Portrait paper is rotated by 90 degrees. The clip bounds are read
        ' again so width and height swap. The visible area then lies at negative y, which Dy0
        ' offsets.
        If DBreite < DHoehe Then '---- Hochkant: Drehe 90 Grad
            G.RotateTransform(90)
            DBreite = G.VisibleClipBounds.Width
            DHoehe = G.VisibleClipBounds.Height
            ' Papier links unten wird neuer Breiten-Nullpunkt
            Dy0 = -DHoehe
        End If

        Call DiagrammDrucken(G)
    End Sub

    Private Sub DiagrammDrucken(ByVal G As Graphics)

        Dim i As Int32
        Dim xF As Double 'F(z) in Frequenz (logarithmisch)
        Dim ySWR As Double 'SWR
        Dim yRho As Double 'r

        If Darstellungsart <> SMITHCHART Then '----------------------------
            ' alle horizontalen Abmessungen
            DxLaenge = DBreite - DxFreiKarth
            DyLaenge = DHoehe - DyFreiKarth

            DyPhiDelta = DyLaenge - 6
            ' Transformation auf Ursprungs-x und y
            DxMitte = DBreite / 2
            DxLinks = DxMitte - DxLaenge / 2
            DxRechts = DxLinks + DxLaenge

            ' The frame centre sits 15 mm above the page centre, leaving room below for axis text.
            DyMitte = Dy0 + DHoehe / 2 - 15  'hier ohne Rand
            DyOben = DyMitte - DyLaenge / 2
            DyUnten = DyOben + DyLaenge

            ' folgende Variablen bisher nur drucken
            xF = Math.Log10(fStopZufStart) 'Dekadenzahl (x-Achse)
            ' mm per frequency decade. 1.8 to 30 MHz gives a ratio of 16.67 and 1.22 decades, so
            ' 220 mm / 1.22 ≈ 180 mm. If the ratio is 1 or less, the fixed fallback avoids
            ' dividing by zero or a negative number.
            If xF > 0 Then DxScale = DxLaenge / xF Else DxScale = 2000000
            ' mm per point index: 220 / 266 ≈ 0.83.
            DxZoom = DxLaenge / (MaxPoint)

            ' mm per radian; a phase span of π fills the full frame height.
            DPhiScale = CSng(DyLaenge / PI)

            DSWRScale = DyUnten - DyOben

            ' SWRTab needs 16 numeric entries in the current culture, and DSWRLine needs 16 slots.
            ' SWR 3 gives r = 0.5, halfway up the frame.
            For i = 0 To 15
                ySWR = CSng(SWRTab(i)) ' SWR als Text
                yRho = (ySWR - 1) / (ySWR + 1) ' entsprechendes r
                DSWRLine(i) = DyUnten - CSng(yRho * DSWRScale) ' Transformation
            Next

            'ab hier nur Drucken
            ' Diagramm - Rahmen zeichnen
            G.DrawRectangle(New Pen(Color.Black, 0.5F), DxLinks, DyOben, DxLaenge, DyLaenge)

            FrequenzachseBerechnen()
            ' Later drawings lie on top of earlier ones: grid, then texts, curve and markers.
            HilfslinienDrucken(G)
            DiagrammTexteDrucken(G)
            KurveDrucken(G)
            MarkerDrucken(G)

        Else '---- Smith Chart ---------------------------------------------
            '  quadratischer Ausschnitt als Smith-Chart, Radius des Kreises
            DSmith_r = (DHoehe - DyFreiSmith) * 0.5
            DSmith_D = 2.0F * DSmith_r
            DxMitte = DSmith_r + 17.5F
            ' hier incl. Randpapier
            DyMitte = DHoehe / 2 + 3

            HilfslinienDrucken(G)
            DiagrammTexteDrucken(G)
            KurveDrucken(G)

            MarkerDrucken(G)
        End If


    End Sub


#End Region
#End Region


End Class
