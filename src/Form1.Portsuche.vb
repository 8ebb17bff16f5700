' Drives the form's controls and the serial-port search for the connected analyzer.
' BedienelementeStatus sets the enabled and visible state of inputs, band buttons and menu items
' for one of five operating situations. Timer1_Tick is a step-by-step state machine keyed by
' Timer1Zeiger. Each tick does one step, then sets the next state and interval and restarts the
' timer, running from port selection through opening, the CONNECT handshake and reply check into
' STATIONAER. Failures loop back to PORTSUCHE with the next entry of Ports. Timer2 is a one-shot
' that clears the port log 2 s after a successful find.
Imports System.Math
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ctrl selects the situation: 0 nothing loaded, 1 file shown, 2 two-port file shown, 3
    ''' measuring two-terminal, 4 measuring two-port. Any other value falls through the Select and
    ''' changes nothing. Each case also sets Betriebsart and may clamp Darstellungsart into the
    ''' range that matches that mode.
    ''' </summary>
    Private Sub BedienelementeStatus(ByVal Ctrl As Integer)
        '==============================================================
        'realisiert die Veränderung des Zustandes der Bedienelemente (Menüpunkte etc)
        '==============================================================
        Select Case Ctrl    'z.B. BedienelementeStatus(2)
            ' Nothing is loaded yet, so saving and printing are disabled while every display mode
            ' stays selectable.
            Case 0          'Initialfall 
                Betriebsart = KEINE
                TextBox1.Enabled = False
                TextBox2.Enabled = False
                ComboBox1.Enabled = False
                TextBox3.Enabled = False
                ProgressBar1.Value = 0
                ProgressBar1.Style = ProgressBarStyle.Continuous
                Label46.Text = ""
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
                Button_4m.Visible = False
                Button_60m.Visible = False
                Button_120m.Visible = False
                Button_630m.Visible = False
                Button0.Visible = False
                Button1.Visible = False
                Button2.Visible = False
                Button3.Visible = False
                Button4.Visible = False
                Button5.Visible = False
                Button6.Visible = False
                Button7.Visible = False
                VerbindenMenuItem1.Enabled = True
                SchnittstelleWaehlenMenuItem.Enabled = True
                DateiEinlesenMenuItem.Enabled = True
                KurveSpeichernMenuItem.Enabled = False
                KurveSpeichernUnterMenuItem.Enabled = False
                DruckenMenuItem.Enabled = False
                WirkBlindwiderstandMenuItem.Enabled = True
                BetragPhaseMenuItem.Enabled = True
                StehwellenverhaeltnisMenuItem.Enabled = True
                SmithDiagrammMenuItem.Enabled = True
                VNA_LinMenuItem.Enabled = True
                VNA_LogMenuItem.Enabled = True
            Case 1          'Datei geöffnet
                Betriebsart = ZWEIPOL
                ' Any display mode numbered above SMITHCHART belongs to the two-port views, so it
                ' is reset to WIRKBLIND; lower modes are kept as they are.
                If Darstellungsart > SMITHCHART Then Darstellungsart = WIRKBLIND
                TextBox1.Enabled = False
                TextBox2.Enabled = False
                ComboBox1.Enabled = False
                TextBox3.Enabled = False
                ProgressBar1.Value = 0
                ProgressBar1.Style = ProgressBarStyle.Continuous
                Label46.Text = ""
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
                Button_4m.Visible = False
                Button_60m.Visible = False
                Button_120m.Visible = False
                Button_630m.Visible = False
                Button0.Visible = False
                Button1.Visible = False
                Button2.Visible = False
                Button3.Visible = False
                Button4.Visible = False
                Button5.Visible = False
                Button6.Visible = False
                Button7.Visible = False
                VerbindenMenuItem1.Enabled = True
                SchnittstelleWaehlenMenuItem.Enabled = True
                DateiEinlesenMenuItem.Enabled = True
                KurveSpeichernMenuItem.Enabled = True
                KurveSpeichernUnterMenuItem.Enabled = True
                DruckenMenuItem.Enabled = True
                WirkBlindwiderstandMenuItem.Enabled = True
                BetragPhaseMenuItem.Enabled = True
                StehwellenverhaeltnisMenuItem.Enabled = True
                SmithDiagrammMenuItem.Enabled = True
                ' A shown two-terminal file cannot be viewed in the two-port linear or log views,
                ' so those two menu items are disabled.
                VNA_LinMenuItem.Enabled = False
                VNA_LogMenuItem.Enabled = False

            Case 2          'VNA mit Startfrequenzen 
                Betriebsart = VIERPOL
                ' Raises any two-terminal display mode to VIERPOL_LIN, so a value below it never
                ' survives into two-port mode.
                If Darstellungsart < VIERPOL_LIN Then Darstellungsart = VIERPOL_LIN
                TextBox1.Enabled = False
                TextBox2.Enabled = False
                ComboBox1.Enabled = False
                TextBox3.Enabled = False
                ProgressBar1.Value = 0
                ProgressBar1.Style = ProgressBarStyle.Continuous
                Label46.Text = ""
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
                Button_4m.Visible = False
                Button_60m.Visible = False
                Button_120m.Visible = False
                Button_630m.Visible = False
                Button0.Visible = False
                Button1.Visible = False
                Button2.Visible = False
                Button3.Visible = False
                Button4.Visible = False
                Button5.Visible = False
                Button6.Visible = False
                Button7.Visible = False
                VerbindenMenuItem1.Enabled = True
                SchnittstelleWaehlenMenuItem.Enabled = True
                DateiEinlesenMenuItem.Enabled = True
                KurveSpeichernMenuItem.Enabled = True
                KurveSpeichernUnterMenuItem.Enabled = True
                DruckenMenuItem.Enabled = True
                ' The reverse of case 1: in two-port file mode the four two-terminal views are
                ' disabled and only the linear and log views remain.
                WirkBlindwiderstandMenuItem.Enabled = False
                BetragPhaseMenuItem.Enabled = False
                StehwellenverhaeltnisMenuItem.Enabled = False
                SmithDiagrammMenuItem.Enabled = False
                VNA_LinMenuItem.Enabled = True
                VNA_LogMenuItem.Enabled = True

            ' Unlike cases 0 to 2, the measuring cases leave ProgressBar1 and Label46 untouched,
            ' so a running progress display is not reset by switching modes.
            Case 3          'Messung läuft 
                Betriebsart = ZWEIPOL
                If Darstellungsart > SMITHCHART Then Darstellungsart = WIRKBLIND
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                ComboBox1.Enabled = True
                TextBox3.Enabled = True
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
                Button_4m.Visible = True
                Button_60m.Visible = True
                Button_120m.Visible = True
                Button_630m.Visible = True

                Button0.Visible = True
                Button1.Visible = True
                Button2.Visible = True
                Button3.Visible = True
                Button4.Visible = True
                Button5.Visible = True
                Button6.Visible = True
                Button7.Visible = True
                VerbindenMenuItem1.Enabled = True
                ' While measuring, the port and file source cannot be changed, and only "save as"
                ' is offered, not plain save.
                SchnittstelleWaehlenMenuItem.Enabled = False
                DateiEinlesenMenuItem.Enabled = False
                KurveSpeichernMenuItem.Enabled = False
                KurveSpeichernUnterMenuItem.Enabled = True
                DruckenMenuItem.Enabled = True
                WirkBlindwiderstandMenuItem.Enabled = True
                BetragPhaseMenuItem.Enabled = True
                StehwellenverhaeltnisMenuItem.Enabled = True
                SmithDiagrammMenuItem.Enabled = True
                VNA_LinMenuItem.Enabled = True
                VNA_LogMenuItem.Enabled = True
            ' Same as case 3 but in two-port mode, where the eight numbered buttons stay hidden
            ' and the display mode is clamped to the two-port range.
            Case 4          'VNA-Modus bei Messung
                Betriebsart = VIERPOL
                If Darstellungsart < VIERPOL_LIN Then Darstellungsart = VIERPOL_LIN
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                ComboBox1.Enabled = True
                TextBox3.Enabled = True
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
                Button_4m.Visible = True
                Button_60m.Visible = True
                Button_120m.Visible = True
                Button_630m.Visible = True

                Button0.Visible = False
                Button1.Visible = False
                Button2.Visible = False
                Button3.Visible = False
                Button4.Visible = False
                Button5.Visible = False
                Button6.Visible = False
                Button7.Visible = False
                VerbindenMenuItem1.Enabled = True
                SchnittstelleWaehlenMenuItem.Enabled = False
                DateiEinlesenMenuItem.Enabled = False
                KurveSpeichernMenuItem.Enabled = False
                KurveSpeichernUnterMenuItem.Enabled = True
                DruckenMenuItem.Enabled = True
                WirkBlindwiderstandMenuItem.Enabled = True
                BetragPhaseMenuItem.Enabled = True
                StehwellenverhaeltnisMenuItem.Enabled = True
                SmithDiagrammMenuItem.Enabled = True
                VNA_LinMenuItem.Enabled = True
                VNA_LogMenuItem.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' The timer is stopped first so a slow step cannot overlap the next tick. Each branch restarts
    ''' it only if a follow-up step is wanted. FIRSTPAINT, STATIONAER and the branches where the
    ''' port list is used up do not restart it here.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'wird aufgerufen, wenn im nicht gemessen wird  
        '==================================================================================
        'die Toplevel-Funktion zur Eprobung der seriellen Schnittstelle und weiteres
        '==================================================================================
        Timer1.Stop()
        PaintFlag = False
        Dim i As Integer
        Dim asc_wert, j As Integer
        Dim zeichen As Char
        Dim ausgabe As String
        Dim sichtbareZeilenzahl As Integer
        Select Case Timer1Zeiger
            Case FIRSTPAINT          'nach Programmstart Platzierungen
                Platzierungen()
            Case PORTSUCHE          'Port Test
                ' PortZeiger indexes the Ports array; it is advanced by the failure paths below
                ' and wraps to 0 only in the GET_REPLY failure branch.
                PortName = Ports(PortZeiger)
                ' Only names beginning with "COM" or "/dev/" are probed; anything else is logged
                ' as "kein COM-Port" and skipped.
                If PortName.StartsWith("COM") Or PortName.StartsWith("/dev/") Then
                    j = Len(PortName)
                    ausgabe = "COM"
                    ' Keeps only ASCII digits 48 to 57 from the fourth character on, so "COM3x"
                    ' becomes "COM3" and "COM12" stays "COM12".
                    For i = 4 To j
                        zeichen = Mid(PortName, i, 1)
                        asc_wert = Asc(zeichen)
                        If (asc_wert > 47) And (asc_wert < 58) Then
                            ausgabe = ausgabe & zeichen
                        End If
                    Next
                    ' For a "/dev/" name the digit filter would give something like "COM0" from
                    ' "/dev/ttyUSB0", so the full original name is used instead.
                    If PortName.StartsWith("/dev/") Then ausgabe = PortName
                    SerialPort1.PortName = ausgabe
                    ListBox1.Items.Add("Prüfe " & ausgabe)
                    Dim Rechteck As Size = ListBox1.ClientSize
                    ' The number of visible rows is the client height divided by the item height,
                    ' rounded by CInt. For example, 130 / 13 gives 10 rows; with 12 items TopIndex
                    ' becomes 2, so the newest line is shown at the bottom.
                    sichtbareZeilenzahl = CInt(Rechteck.Height / ListBox1.ItemHeight)
                    If ListBox1.Items.Count > sichtbareZeilenzahl Then ListBox1.TopIndex = ListBox1.Items.Count - sichtbareZeilenzahl
                    Timer1Zeiger = PORTOPEN
                    ' Short pause before the open attempt in the PORTOPEN step.
                    Timer1.Interval = 50   'Wellenlaufzeit (5m) plus 3*T-Total
                    Timer1.Start()
                Else
                    ListBox1.Items.Add("kein COM-Port")
                    Dim Rechteck As Size = ListBox1.ClientSize
                    sichtbareZeilenzahl = CInt(Rechteck.Height / ListBox1.ItemHeight)
                    If ListBox1.Items.Count > sichtbareZeilenzahl Then ListBox1.TopIndex = ListBox1.Items.Count - sichtbareZeilenzahl
                    ' At the last entry the timer is not restarted, so the search ends here
                    ' without a message.
                    If PortZeiger < Ports.Length - 1 Then
                        PortZeiger = PortZeiger + 1
                        Timer1.Start()                      'nächsten Port erfassen
                    End If
                End If
            Case PORTOPEN      'Port liegt vor
                ' The previous baud rate is kept so that a failed open or a failed handshake can
                ' restore it before the next port is tried.
                AlteBaudRate = SerialPort1.BaudRate     'speichern
                SerialPort1.BaudRate = 115200
                Try
                    ' Open raises an exception if the port is busy or absent, which the Catch
                    ' below treats as "try the next port".
                    SerialPort1.Open()
                    Timer1Zeiger = CONNECT_REQUEST
                    Timer1.Interval = 200
                    Timer1.Start()
                Catch          'immer, wenn nicht geöffnet werden konnte
                    SerialPort1.BaudRate = AlteBaudRate         'restaurieren
                    ' If this was the last entry of Ports, the timer stays stopped and the search
                    ' ends without a message.
                    If PortZeiger < Ports.Length - 1 Then       'wenn noch Ports im Angebot sind
                        PortZeiger = PortZeiger + 1               'nächsten Port aufreihen
                        Timer1Zeiger = PORTSUCHE
                        Timer1.Interval = 50                'kurzen Moment auf Laufzeit warten 
                        Timer1.Start()
                    End If
                End Try
            Case CONNECT_REQUEST      'Port geöffnet, aber vielleicht schon in "high Speed", versuche alles auf "Startzustand" bringen.
                ' Stale input is dropped so that the byte count checked in GET_REPLY reflects only
                ' data received after the CONNECT command.
                SerialPort1.DiscardInBuffer()
                '------Paketstart an Schnittstelle senden ----------------
                SerialPort1.Write("CONNECT" & Chr(13))
                Timer1Zeiger = GET_REPLY
                ' Gives the device 500 ms to fill the input buffer before the reply is judged.
                Timer1.Interval = 500
                Timer1.Start()
            Case GET_REPLY      'wurde was zurück gesendet?
                i = SerialPort1.BytesToRead
                ' Success is decided only by the amount waiting: more than 200 bytes counts as
                ' found, and the content is not inspected. A reply of, say, 150 bytes is handled
                ' as no device.
                If i > 200 Then             'das Diplay ist gestartet und es kommt Information zurück
                    Schnittstelle_gefunden = True
                    ListBox1.Items.Add("")

                    ListBox1.Items.Add("FA-Antennenanalysator")
                    ListBox1.Items.Add("auf " & SerialPort1.PortName & " gefunden!")

                    Dim Rechteck As Size = ListBox1.ClientSize
                    sichtbareZeilenzahl = CInt(Rechteck.Height / ListBox1.ItemHeight)
                    If ListBox1.Items.Count > sichtbareZeilenzahl Then ListBox1.TopIndex = ListBox1.Items.Count - sichtbareZeilenzahl
                    VerbindenMenuItem1.Text = "Verbindung trennen"
                    ' Clears the drawn flags of markers 1 to 4 so they are redrawn with the
                    ' positions loaded below.
                    For i = 1 To 4                  'Menuepunkte flackern wegen unsichtbarmachen soll nicht sein
                        MarkerGezeichnet(i) = False
                    Next
                    MarkerfLag = True
                    'vorige Parameter suchen und anwenden ------------------------------------------------------
                    RegKey = Registry.CurrentUser.OpenSubKey(Schluessel)
                    ' The port name is stored only if the key already exists. OpenSubKey opens it
                    ' read-only, so CreateSubKey reopens it writable for SetValue; if the key is
                    ' absent, nothing is written.
                    If Not (RegKey Is Nothing) Then
                        RegKey = Registry.CurrentUser.CreateSubKey(Schluessel)          'vorhandenen Schlüssel beschreibbar öffnen
                        RegKey.SetValue("PortName", SerialPort1.PortName)
                    End If
                    ' Reopens the key read-only for reading; if it is missing, the markers and
                    ' MarkerFokus keep their current values.
                    RegKey = Registry.CurrentUser.OpenSubKey(Schluessel)    'Schnittstellenparameter einlesen
                    If Not (RegKey Is Nothing) Then
                        ' Defaults are passed as strings via CStr and converted implicitly on
                        ' assignment, so a stored value must be parseable as a number.
                        Marker1Rel = RegKey.GetValue("Marker1", CStr(0.05))
                        Marker2Rel = RegKey.GetValue("Marker2", CStr(0.1))
                        Marker3Rel = RegKey.GetValue("Marker3", CStr(0.15))
                        Marker4Rel = RegKey.GetValue("Marker4", CStr(0.2))
                        ' A value above 1 is taken as not relative and replaced by its default;
                        ' for example a stored 350 becomes 0.05. Values at or below 1 are used
                        ' unchanged.
                        If Marker1Rel > 1 Then Marker1Rel = 0.05            'auf relative Koordinaten warten
                        If Marker2Rel > 1 Then Marker2Rel = 0.1
                        If Marker3Rel > 1 Then Marker3Rel = 0.15
                        If Marker4Rel > 1 Then Marker4Rel = 0.2
                        ' The scroll position is the fraction times Maximum; for example 0.1 with
                        ' Maximum 1000 gives 100.
                        HScrollBar1.Value = CInt(Marker1Rel * HScrollBar1.Maximum) 'scrollbalken aus datein
                        HScrollBar2.Value = CInt(Marker2Rel * HScrollBar2.Maximum)
                        HScrollBar3.Value = CInt(Marker3Rel * HScrollBar3.Maximum)
                        HScrollBar4.Value = CInt(Marker4Rel * HScrollBar4.Maximum)
                        ' MarkerFokus falls back to "1" when the value is not stored.
                        MarkerFokus = RegKey.GetValue("MarkerFokus", "1")                'Stanadrt 1, wenn Keys nicht  gefunden
                    End If

                    SaveFileDialog1.FileName = ""                 'Dateiname purzeln lassen
                    '============================================
                    Timer2.Interval = 2000
                    ' The success message stays in the list for 2000 ms until Timer2_Tick clears
                    ' it.
                    Timer2.Start()

                    Timer1Zeiger = STATIONAER
                    Timer1.Interval = 50                    'kurzen Moment auf Laufzeit warten 
                    Timer1.Start()
                Else                                'kein display gefunden; bisher probierten Port inc und Port zeiger anpassen
                    ' The port is closed and its baud rate restored before the next candidate is
                    ' tried, so only one port is held open at a time.
                    SerialPort1.Close()
                    SerialPort1.BaudRate = AlteBaudRate
                    ' PortScan counts failed handshakes, and PortZeiger wraps to 0 past the end. A
                    ' scan started in the middle of the list therefore also reaches the earlier
                    ' ports; with 3 ports and a start at index 2, a failure moves on to index 0.
                    ' Retrying stops once PortScan reaches Ports.Length.
                    If PortScan < Ports.Length Then         'bisher nicht alle Port getestet
                        PortScan = PortScan + 1
                        PortZeiger = PortZeiger + 1         'bedingt INC
                        If PortZeiger > Ports.Length - 1 Then PortZeiger = 0
                        Timer1Zeiger = PORTSUCHE
                        Timer1.Interval = 50                'kurzen Moment auf Laufzeit warten 'immer nach ersten Open
                        Timer1.Start()                      'nächsten Port untersuchen
                    Else
                        ' No port answered, so the log is removed, the graphics are redrawn and
                        ' the user is told; the timer is not restarted.
                        ListBox1.Items.Clear()
                        ListBox1.Hide()
                        GrafikAktualisieren()
                        MsgBox("Schnittstelle antwortet nicht.")
                    End If
                End If
            Case STATIONAER      'Ist nach BreakCmd aktiv 
                ' Measurement data handling; this branch itself does not restart Timer1.
                DatenVerarbeiten()
            Case DATEIBETRIEB      'Kommt nach Timer 750 msec vom Laden
                ' File display mode: sets the window title to the file name and redraws the curve
                ' with markers every 750 ms until Timer1Zeiger is changed elsewhere.
                Text = "TELVIVIO Mk3:  zeige Datei  " & Dateiname
                MarkerfLag = True
                KurveZeichnen()
                Timer1.Interval = 750
                Timer1.Start()
        End Select
    End Sub
    ''' <summary>
    ''' One-shot: it stops itself, then removes the port log and resets the interface-selection menu
    ''' text and the Schnittstellenwahl flag before redrawing.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        '================================================================
        'Nachricht im Listbox hat Anzeigezeit überschritten und wird entfernt
        '================================================================
        Timer2.Stop()
        ListBox1.Items.Clear()
        ListBox1.Hide()
        SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen"
        Schnittstellenwahl = False
        GrafikAktualisieren()
    End Sub
End Class
