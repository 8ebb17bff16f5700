' Turns the bytes arriving on SerialPort1 into device settings and measurement arrays for Form1,
' then redraws the display from them. DatenVerarbeiten reads whatever is buffered and builds lines
' from the printable characters. A small state machine in Datenzeiger then handles them: a form
' feed starts a header, the header line carries settings separated by semicolons, and MaxPoint + 1
' data lines of two values each follow. Impedance points go through ZweipolUmrechnen as they
' arrive. After the last point the header is requested again with CON05, the phase axis is
' rescaled through PhasenAchseSkalieren and PhasenachseBeschriften, and the curve is drawn.
' FirstPage, Zeilenbuffer, Datenzeiger and SatzNr keep the parser state between calls, so a line
' split across two reads is still put together.
Imports System.IO.Ports
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses whatever bytes are waiting in one pass and starts Timer1 again at the end unless the
    ''' read failed. Zeilenbuffer, Datenzeiger, SatzNr and FirstPage are fields, so a line or a
    ''' whole sweep may span any number of calls without losing its place.
    ''' </summary>
    Private Sub DatenVerarbeiten()
        Dim Anz As Int32
        Dim Abbruch As Boolean
        Dim dbl As Double
        Dim Wert As Int32
        Dim position As Int32
        Dim ReadOK As Boolean = False
        Dim i As Int32
        Dim b As Char

        Try
            ' Only the bytes already buffered are read, so Anz is also the number of characters
            ' handled in this call. When nothing is waiting, ReadOK stays False and nothing is
            ' parsed. Any data that does arrive resets LeseFehlerZaehler.
            Anz = SerialPort1.BytesToRead
            If Anz > 0 Then
                LeseFehlerZaehler = 0
                SerialPort1.Read(Zeichenfeld, 0, Anz)
                ReadOK = True
            End If
        Catch Exc As Exception
            ' On a port error the controls are put into state 0 through BedienelementeStatus and
            ' the message is shown. Abbruch then skips the Timer1 start at the end of the method.
            Abbruch = True
            BedienelementeStatus(0)
            MsgBox("Fehler bei " + PortName + CRLF + Exc.Message, MsgBoxStyle.OkOnly, MsgboxTitel)
        End Try

        If ReadOK Then
            ' The upper bound Anz is evaluated once when the loop starts. Reusing Anz below for
            ' the battery percentage and the cable length therefore does not change how many
            ' characters this loop processes.
            For i = 0 To Anz - 1
                ' Characters are parsed only while FirstPage is True. Otherwise everything is
                ' skipped until a form feed (character 12) restarts the exchange in the Else
                ' branch at the end of the loop.
                If FirstPage Then
                    b = Zeichenfeld(i)
                    ' Printable characters (code above 31) build the current line. A carriage
                    ' return ends it, a form feed marks the start of a header, and any other
                    ' control character, such as a line feed, is dropped.
                    If AscW(b) > 31 Then
                        Zeilenbuffer += Zeichenfeld(i)
                    ElseIf b = ControlChars.Cr Then
                        ' Datenzeiger decides how the finished line is read. After a full sweep it
                        ' holds SYNCHRONZEILE, which has no case here, so complete lines are
                        ' thrown away until a form feed sets HEADERZEILE again.
                        Select Case Datenzeiger
                            Case HEADERZEILE                                                               'Sendekennung empfangen und auswerten

                                ' Header fields are taken front to back. Each step finds the next
                                ' semicolon, converts the text before it and cuts the buffer after
                                ' it. InStr is 1-based and returns 0 when no semicolon remains;
                                ' Mid(…, 0 + 1) then leaves the whole rest in place for the next
                                ' field.
                                position = InStr(Zeilenbuffer, ";")
                                If position > 0 Then
                                    'Typenbezeichnung aus buffer übernehmen
                                    TypStr = Mid(Zeilenbuffer, 1, position - 1)
                                End If

                                Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                position = InStr(Zeilenbuffer, ";")
                                If position > 0 Then
                                    'Betriebsart aus buffer extrahieren und konvertieren
                                    Try
                                        ' Assigning the string to an Int32 converts it. Text that
                                        ' is not a number raises, and the empty Catch leaves Wert
                                        ' as it was, so the value from the previous field or
                                        ' header is used in the comparisons below.
                                        Wert = Mid(Zeilenbuffer, 1, position - 1)
                                    Catch
                                    End Try
                                    ' A change of operating mode switches the control layout
                                    ' through BedienelementeStatus and Platzierungen and clears
                                    ' FirstPage. The rest of this header is still read, but later
                                    ' characters are skipped until the next form feed, so data
                                    ' lines are not stored across the mode switch.
                                    If (Wert = ZWEIPOL) And (Betriebsart <> ZWEIPOL) Then 'Impedanzmessung
                                        Betriebsart = ZWEIPOL
                                        BedienelementeStatus(3)
                                        FirstPage = False
                                        Platzierungen()
                                    ElseIf (Wert = VIERPOL) And (Betriebsart <> VIERPOL) Then 'SWR-Analyzer
                                        Betriebsart = VIERPOL
                                        BedienelementeStatus(4)
                                        FirstPage = False
                                        Platzierungen()
                                    End If
                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                position = InStr(Zeilenbuffer, ";")
                                ' The field is handled whenever text remains beyond position. With
                                ' an empty remainder, the battery display and UBatt keep their
                                ' previous values.
                                If Len(Zeilenbuffer) > position Then
                                    'Batteriespannung aus buffer extrahieren, konvertieren und anzeigen
                                    Try
                                        Wert = Mid(Zeilenbuffer, 1, position - 1)
                                        ' The voltage arrives in hundredths of a volt; for example
                                        ' 1250 becomes 12.50 V, which is shown in Label46 below.
                                        UBatt = 0.01 * Wert
                                    Catch
                                    End Try
                                    ' Charge level in percent: the voltage above 9 V times 100
                                    ' times EinsDurchUBattMaxMinusUBattMin, rounded by CInt and
                                    ' then clamped to 0..100 for ProgressBar1. Any voltage below 9
                                    ' V gives a negative result, which becomes 0.
                                    Anz = CInt(100 * (UBatt - 9) * EinsDurchUBattMaxMinusUBattMin)
                                    If Anz < 0 Then Anz = 0
                                    If Anz > 100 Then 'Akku ist überladen
                                        Anz = 100
                                        ProgressBar1.ForeColor = Color.Red
                                        If Timer6.Enabled = False Then Timer6.Start()
                                        ' LoopCntr is kept modulo 8 by And 7, so the warning sound
                                        ' starts on one header out of every eight rather than on
                                        ' each one. Dezimalkomma selects which of the two
                                        ' recordings plays.
                                        If LoopCntr = 0 Then
                                            If Dezimalkomma Then
                                                My.Computer.Audio.Play(My.Resources.AkkuUeberladen, AudioPlayMode.Background)
                                            Else
                                                My.Computer.Audio.Play(My.Resources.BatteryOverload, AudioPlayMode.Background)
                                            End If
                                        End If
                                        LoopCntr += 1
                                        LoopCntr = LoopCntr And 7
                                    Else
                                        ' Any reading at or below the full level stops Timer6 and
                                        ' hides Label47, so both are active only while the
                                        ' overload condition lasts.
                                        Timer6.Stop()
                                        Label47.Hide()
                                    End If

                                    ' Colour bands for the bar: under 10 % red with the
                                    ' low-battery sound (which shares LoopCntr with the overload
                                    ' sound), under 20 % coral, otherwise green.
                                    Select Case Anz  'Ladezustand bewerten
                                        Case Is < 10
                                            ProgressBar1.ForeColor = Color.Red         'Akku fast leer, Warntone ausgeben
                                            If LoopCntr = 0 Then
                                                If Dezimalkomma Then
                                                    My.Computer.Audio.Play(My.Resources.AkkuGleichLeer, AudioPlayMode.Background)
                                                Else
                                                    My.Computer.Audio.Play(My.Resources.BatteryPowerLow, AudioPlayMode.Background)
                                                End If
                                            End If
                                            LoopCntr += 1
                                            LoopCntr = LoopCntr And 7
                                        Case Is < 20
                                            ProgressBar1.ForeColor = Color.Coral
                                        Case Else
                                            ProgressBar1.ForeColor = Color.Green
                                    End Select
                                    ProgressBar1.Value = Anz
                                    Label46.Text = Format(UBatt, "0.00") + " V"

                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                position = InStr(Zeilenbuffer, ";")
                                ' The start frequency is taken only if it differs from the current
                                ' one and is at least fmin. Val returns 0 for text that is not a
                                ' number. The value is shown in kHz below 1 MHz and in MHz
                                ' otherwise; for example 500000 gives 500.000k and 14000000 gives
                                ' 14.000M.
                                If Len(Zeilenbuffer) > position Then 'Startfrequenz aus buffer extrahieren und konvertieren
                                    Try
                                        Wert = Val(Mid(Zeilenbuffer, 1, position - 1))
                                    Catch
                                    End Try
                                    If (Wert <> fStart) And (Wert >= fmin) Then
                                        fStart = Wert
                                        GrafikAktualisierenFlag = True
                                        If fStart < 1000000 Then
                                            dbl = 0.001 * fStart
                                            TextBox1.Text = Format(dbl, "0.000") + "k"
                                        Else
                                            dbl = 0.000001 * fStart
                                            TextBox1.Text = Format(dbl, "0.000") + "M"
                                        End If
                                    End If

                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                position = InStr(Zeilenbuffer, ";")
                                If Len(Zeilenbuffer) > position Then
                                    'Stopfrequenz aus buffer extrahieren und konvertieren
                                    Try
                                        Wert = Val(Mid(Zeilenbuffer, 1, position - 1))
                                        ' fStopZufStart is recalculated on every header, even when
                                        ' the stop frequency is unchanged. The data lines use this
                                        ' ratio to space their points geometrically between fStart
                                        ' and fStop.
                                        fStopZufStart = Wert / fStart
                                        If Wert <> fStop Then
                                            fStop = Wert
                                            GrafikAktualisierenFlag = True
                                            If fStop < 1000000 Then
                                                dbl = 0.001 * fStop
                                                TextBox2.Text = Format(dbl, "0.000") + "k"
                                            Else
                                                dbl = 0.000001 * fStop
                                                TextBox2.Text = Format(dbl, "0.000") + "M"
                                            End If
                                        End If
                                    Catch
                                    End Try

                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                position = InStr(Zeilenbuffer, ";")
                                If Len(Zeilenbuffer) > position Then
                                    'Kabelnummer aus buffer extrahieren und konvertieren
                                    Try
                                        CableNo = Val(Mid(Zeilenbuffer, 1, position - 1))
                                    Catch
                                    End Try
                                    ' The selection is left alone while the user has the list
                                    ' open. A cable number outside the list is clamped to it; for
                                    ' example 12 with ten entries selects index 9.
                                    If Not ComboBox1.DroppedDown Then
                                        If ComboBox1.SelectedIndex <> CableNo Then
                                            If CableNo < 0 Then
                                                CableNo = 0
                                            ElseIf CableNo > ComboBox1.Items.Count - 1 Then
                                                CableNo = ComboBox1.Items.Count - 1
                                            End If
                                            ComboBox1.SelectedIndex = CableNo
                                            GrafikAktualisierenFlag = True
                                        End If
                                    End If

                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                position = InStr(Zeilenbuffer, ";")
                                If Len(Zeilenbuffer) > position Then
                                    'Kabellänge aus buffer extrahieren und konvertieren
                                    Try
                                        ' The cable length arrives in hundredths of a metre; for
                                        ' example 350 is shown as 3.50 m. An empty TextBox3 forces
                                        ' the first display even when the value already equals
                                        ' lGeometr.
                                        Anz = Val(Mid(Zeilenbuffer, 1, position - 1))
                                    Catch
                                    End Try
                                    dbl = 0.01 * Anz
                                    If (lGeometr <> dbl) Or (TextBox3.Text = "") Then
                                        TextBox3.Text = Format(dbl, "0.00") + " m"
                                        lGeometr = dbl
                                        GrafikAktualisierenFlag = True
                                    End If
                                    Zeilenbuffer = Mid(Zeilenbuffer, position + 1)
                                End If

                                Try
                                    ' The last field has no trailing semicolon, so Val reads the
                                    ' whole remainder as the memory bank number. Bank 0 means live
                                    ' data, as the window title chosen after each sweep shows.
                                    Wert = Val(Zeilenbuffer)
                                Catch
                                End Try
                                If Wert <> ReadBank Then
                                    ReadBank = Wert
                                    GrafikAktualisierenFlag = True
                                End If
                                Zeilenbuffer = ""

                                ' One of Button0..Button7 is highlighted: green for bank 0, coral
                                ' for banks 1 to 7. A bank number outside 0..7 matches no case and
                                ' leaves the colours as they were.
                                Select Case ReadBank
                                    Case 0
                                        Button0.BackColor = Color.LightGreen
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 1
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = Color.Coral
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 2
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = Color.Coral
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 3
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = Color.Coral
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 4
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = Color.Coral
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 5
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = Color.Coral
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = SystemColors.Control
                                    Case 6
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = Color.Coral
                                        Button7.BackColor = SystemColors.Control
                                    Case 7
                                        Button0.BackColor = SystemColors.Control
                                        Button1.BackColor = SystemColors.Control
                                        Button2.BackColor = SystemColors.Control
                                        Button3.BackColor = SystemColors.Control
                                        Button4.BackColor = SystemColors.Control
                                        Button5.BackColor = SystemColors.Control
                                        Button6.BackColor = SystemColors.Control
                                        Button7.BackColor = Color.Coral
                                End Select
                                ' Live data (bank 0) allows editing the frequency and length boxes
                                ' and the cable list, and shows the band buttons. A stored bank
                                ' makes the boxes read-only, disables ComboBox1 and hides the band
                                ' buttons.
                                If ReadBank = 0 Then
                                    TextBox1.ReadOnly = False
                                    TextBox2.ReadOnly = False
                                    TextBox3.ReadOnly = False
                                    ComboBox1.Visible = True
                                    ComboBox1.Enabled = True
                                    Button_2m.Visible = True
                                    Button_6m.Visible = True
                                    Button_10m.Visible = True
                                    Button_12m.Visible = True
                                    Button_15m.Visible = True
                                    Button_17m.Visible = True
                                    Button_20m.Visible = True
                                    Button_30m.Visible = True
                                    Button_40m.Visible = True
                                    Button_80m.Visible = True
                                    Button_160m.Visible = True
                                    Button_2200m.Visible = True
                                    Button_40m.Visible = True
                                    Button_4m.Visible = True
                                    Button_60m.Visible = True
                                    Button_120m.Visible = True
                                    Button_630m.Visible = True
                                Else
                                    TextBox1.ReadOnly = True
                                    TextBox2.ReadOnly = True
                                    TextBox3.ReadOnly = True
                                    ComboBox1.Visible = True
                                    ComboBox1.Enabled = False
                                    Button_2m.Visible = False
                                    Button_6m.Visible = False
                                    Button_10m.Visible = False
                                    Button_12m.Visible = False
                                    Button_15m.Visible = False
                                    Button_17m.Visible = False
                                    Button_20m.Visible = False
                                    Button_30m.Visible = False
                                    Button_40m.Visible = False
                                    Button_80m.Visible = False
                                    Button_160m.Visible = False
                                    Button_2200m.Visible = False
                                    Button_40m.Visible = False
                                    Button_4m.Visible = False
                                    Button_60m.Visible = False
                                    Button_120m.Visible = False
                                    Button_630m.Visible = False
                                End If

                                ' Changes from all header fields are collected in
                                ' GrafikAktualisierenFlag, so the graph is rebuilt at most once
                                ' per header.
                                If GrafikAktualisierenFlag Then
                                    GrafikAktualisieren()
                                    GrafikAktualisierenFlag = False
                                End If

                                ' From here on, lines are data points, stored from index 0.
                                SatzNr = 0
                                Datenzeiger = DATENZEILE
                            Case DATENZEILE 'Messdaten werden empfangen und verarbeitet
                                ' Each point's frequency follows from its index alone: fStart *
                                ' fStopZufStart ^ (SatzNr * EinsDurchMaxPoint), which spaces the
                                ' points geometrically. Example: fStart = 1 MHz, fStopZufStart =
                                ' 30 and an exponent of 0.5 give about 5.477 MHz.
                                dbl = SatzNr * EinsDurchMaxPoint
                                Frequenz(SatzNr) = fStart * Pow(fStopZufStart, dbl)
                                position = InStr(Zeilenbuffer, ";")
                                If position > 0 Then
                                    'erster Teilstring (Wirkgröße) auslesen und nach Double umwandeln 
                                    Try
                                        Wert = Mid(Zeilenbuffer, 1, position - 1)
                                    Catch
                                    End Try
                                    ' A raw first value below 1 is raised to 1. A resistance
                                    ' written here is therefore at least 0.1 and never zero, which
                                    ' keeps the X/R division in ZweipolUmrechnen defined. An
                                    ' amplitude written here is at least 0.0001.
                                    If Wert < 1 Then Wert = 1
                                    ' Display types up to SMITHCHART are impedance views and store
                                    ' resistance and reactance in tenths. The other display types
                                    ' store amplitude in units of 0.0001 and phase in tenths.
                                    If Darstellungsart <= SMITHCHART Then
                                        Wirkwiderstand(SatzNr) = 0.1 * Wert
                                    Else
                                        Amplitude(SatzNr) = 0.0001 * Wert
                                    End If
                                End If

                                ' The second value is everything after the semicolon. It may be
                                ' negative and is not floored like the first value.
                                If Len(Zeilenbuffer) > position Then
                                    'zweiter Teilstring (Blindgröße) auslesen und nach Double umwandeln
                                    Try
                                        Wert = Mid(Zeilenbuffer, position + 1)
                                    Catch
                                    End Try
                                    If Darstellungsart <= SMITHCHART Then
                                        Blindwiderstand(SatzNr) = 0.1 * Wert
                                    Else
                                        VNAPhase(SatzNr) = 0.1 * Wert
                                    End If
                                End If

                                'buffer löschen
                                Zeilenbuffer = ""

                                ' The derived impedance values are computed per point as it
                                ' arrives, from the resistance and reactance just stored at this
                                ' index.
                                If Darstellungsart <= SMITHCHART Then ZweipolUmrechnen(SatzNr)

                                SatzNr += 1

                                'Ende einer Probenwiederholung
                                'SatzNr und Datenzeiger zurücksetzen, Sendekennung neu abfragen
                                If SatzNr > MaxPoint Then
                                    SatzNr = 0
                                    SerialPort1.Write("CON05" + vbCr) 'Sendekennung abfragen
                                    ' A sweep holds MaxPoint + 1 points, indices 0 to MaxPoint.
                                    ' Stopping and starting Timer4 makes its 2.5 s interval count
                                    ' again from zero after every completed sweep.
                                    Timer4.Stop()
                                    Timer4.Interval = 2500
                                    Timer4.Start()
                                    ' ShowCnt toggles between 0 and 1 on each completed sweep.
                                    ShowCnt += 1
                                    ShowCnt = ShowCnt And 1
                                    If ReadBank = 0 Then
                                        Text = "PELDERIX-VA Mk3:    Live-Daten vom Messgerät"
                                    Else
                                        Text = "PELDERIX-VA Mk3:    zeige gespeicherte Daten aus dem Messgerät "
                                    End If
                                    ' The phase axis is rescaled only for the displays that are
                                    ' not impedance views, before KurveZeichnen draws the finished
                                    ' sweep.
                                    If Darstellungsart > SMITHCHART Then PhasenAchseSkalieren()
                                    KurveZeichnen()

                                    ' No Case handles SYNCHRONZEILE, so lines that arrive before
                                    ' the next form feed are discarded.
                                    Datenzeiger = SYNCHRONZEILE
                                End If
                        End Select
                    ElseIf AscW(b) = 12 Then
                        ' A form feed starts a new header whatever state the parser is in and
                        ' discards any partial line.
                        Datenzeiger = HEADERZEILE
                        Zeilenbuffer = ""
                    End If
                Else
                    ' Outside FirstPage only a form feed matters. It requests the header with
                    ' CON05, resets the phase axis to 0 .. -270 and the stop/start ratio to 1.01,
                    ' and resumes parsing, so the next character already belongs to a header.
                    If AscW(Zeichenfeld(i)) = 12 Then
                        SerialPort1.Write("CON05" + vbCr) 'Sendekennung abfragen
                        Phi_top = 0
                        Phi_bot = -270
                        fStopZufStart = 1.01
                        FirstPage = True
                        Zeilenbuffer = ""
                        Datenzeiger = HEADERZEILE
                    End If
                End If
            Next
        End If
        ' Abbruch is set only by a failed read, so after a port error Timer1 is not started here.
        If Abbruch = False Then Timer1.Start()
    End Sub

    ''' <summary>
    ''' New axis limits are chosen with hysteresis. The top changes only when the highest phase
    ''' exceeds it by more than 2 or lies more than 270 below it, and the bottom likewise. New
    ''' limits are multiples of 180. For example, a highest phase of 95 gives a top of 180, and a
    ''' lowest phase of -100 gives a bottom of -180.
    ''' Should both limits meet, the axis opens by 180 on the side of the phases.
    ''' </summary>
    Private Sub PhasenAchseSkalieren()
        Dim i As Int32
        Dim dbl As Double

        ' The starting extremes lie beyond each other, so the first point replaces both. All
        ' MaxPoint + 1 points of the sweep are scanned.
        phimax = -3600
        phimin = 3600
        For i = 0 To MaxPoint
            If VNAPhase(i) < phimin Then phimin = VNAPhase(i)
            If VNAPhase(i) > phimax Then phimax = VNAPhase(i)
        Next
        ' Example with Phi_top = 180: a maximum of 181 keeps it, 190 raises it to 180 *
        ' Ceiling(1.06) = 360, and -100, which is more than 270 below, lowers it to 180 *
        ' Ceiling(-0.56) = 0.
        If (phimax > Phi_top + 2) Or (phimax < (Phi_top - 270)) Then
            'neuen Phi_top wählen
            dbl = phimax * EinsDurch180
            Phi_top = 180 * Math.Ceiling(dbl)
            ' The scale is redrawn after each limit that changes, so one call can draw it up to
            ' three times.
            PhasenachseBeschriften()
        End If

        If (phimin < Phi_bot - 2) Or (phimin > (Phi_bot + 270)) Then
            'neuen Phi_bot wählen
            dbl = phimin * EinsDurch180
            Phi_bot = 180 * Math.Floor(dbl)
            PhasenachseBeschriften()
        End If

        ' Example: when all phases equal 180, both limits become 180. phimin is then not above
        ' Phi_bot, so the bottom drops to 0 and the axis spans 0 to 180.
        If Phi_top = Phi_bot Then
            If phimin > Phi_bot Then Phi_top += 180 Else Phi_bot -= 180
            PhasenachseBeschriften()
        End If
    End Sub

    ''' <summary>
    ''' Fills Scheinwiderstand, Phase, r_Betr, SWR and r_Phi at one index from Wirkwiderstand and
    ''' Blindwiderstand at the same index. Both must already be stored for that point.
    ''' </summary>
    Private Sub ZweipolUmrechnen(ByVal SatzNr As Int32)
        'Berechnung von Scheinwiderstand, Phase, Reflexionsfaktor (r_Betr, r_Phi) und SWR
        Dim zaehler, nenner, realteil, imagteil As Double

        Scheinwiderstand(SatzNr) = Sqrt(Wirkwiderstand(SatzNr) ^ 2 + Blindwiderstand(SatzNr) ^ 2) 'Betrag von R
        ' Atan of X/R gives an angle in radians between -π/2 and π/2. The division is defined
        ' because the resistance stored by the data parser is floored at 0.1.
        Phase(SatzNr) = Atan(Blindwiderstand(SatzNr) / Wirkwiderstand(SatzNr))  'Phasenwinkel von R

        'Anpassung auf 50 Ohm; 
        zaehler = Wirkwiderstand(SatzNr) ^ 2 - Z0 ^ 2 + Blindwiderstand(SatzNr) ^ 2
        nenner = (Wirkwiderstand(SatzNr) + Z0) ^ 2 + Blindwiderstand(SatzNr) ^ 2
        ' realteil and imagteil are the real and imaginary part of (Z - 50) / (Z + 50), each
        ' numerator over the common denominator nenner. Example: R = 25, X = 0 gives
        ' (625 - 2500) / 5625 = -0.333, so r_Betr = 0.333 and SWR = 1.333 / 0.667 = 2.0.
        realteil = zaehler / nenner
        zaehler = 2 * Z0 * Blindwiderstand(SatzNr)
        imagteil = zaehler / nenner

        ' A second example with Z0 = 50: R = 50 and X = 50 give nenner = 12500, realteil = 0.2 and
        ' imagteil = 0.4, so r_Betr = 0.447, SWR = 1.447 / 0.553 = 2.62 and r_Phi = 1.107 rad.
        r_Betr(SatzNr) = Sqrt(realteil ^ 2 + imagteil ^ 2)
        SWR(SatzNr) = (1 + r_Betr(SatzNr)) / (1 - r_Betr(SatzNr))
        ' Atan2 keeps the quadrant, so r_Phi covers the full circle in radians, unlike the
        ' half-range Phase above.
        r_Phi(SatzNr) = Math.Atan2(imagteil, realteil)
    End Sub

    ''' <summary>
    ''' Redraws the phase scale in the strip to the right of the plot, from Phi_top at the top down
    ''' to Phi_bot in 45° steps. The strip is cleared first so old labels vanish. Ticks are then
    ''' placed yScale pixels per degree below yPhiMax, which lies 3 px below yOben.
    ''' </summary>
    Private Sub PhasenachseBeschriften()
        Dim Anz, Anz1, Anz2, yPhi As Int32
        Dim BeschriftungsString As String
        'Phi_Achse neu beschriften
        Grafik.FillRectangle(FuellFarbeLeichtGrau, xRechts + 3, yOben - 5, Randre - xRechts - 6, yUnten - yOben + 10)
        txtFormat.Alignment = StringAlignment.Near
        txtFormat.LineAlignment = StringAlignment.Center
        ' Anz is the number of 45° steps across the axis. A zero span would make the scale divide
        ' by zero, so 360 degrees is used instead.
        Anz = (Phi_top - Phi_bot) * EinsDurch45
        If Anz <> 0 Then
            yScale = yPhiDelta / (Anz * 45)
        Else
            yScale = yPhiDelta / 360
        End If
        yPhiMax = yOben + 3
        For Anz1 = 0 To Anz
            yPhi = yPhiMax + CInt(Anz1 * 45 * yScale)
            ' Label density falls as the span grows. Below 8 steps every tick is labelled; up to
            ' 24 steps every second tick (DivRem puts the remainder of Anz1 by 2 into Anz2);
            ' beyond that every fourth. Example: top 180 and bottom -270 give 10 steps, so 180,
            ' 90, 0, -90, -180 and -270 are labelled.
            If Anz < 8 Then
                Anz2 = 0
            ElseIf Anz <= 24 Then
                Math.DivRem(Anz1, 2, Anz2)
            Else
                Math.DivRem(Anz1, 4, Anz2)
            End If
            ' A labelled tick is 9 px long with its value in crimson to its right; an unlabelled
            ' tick is 5 px long.
            If Anz2 = 0 Then
                BeschriftungsString = Phi_top - 45 * Anz1
                Grafik.DrawLine(StiftSchwarz, xRechts + 3, yPhi, xRechts + 12, yPhi)
                Grafik.DrawString(BeschriftungsString, Font8, Brushes.Crimson, xRechts + 14, yPhi, txtFormat)
            Else
                Grafik.DrawLine(StiftSchwarz, xRechts + 3, yPhi, xRechts + 8, yPhi)
            End If
        Next
    End Sub
End Class
