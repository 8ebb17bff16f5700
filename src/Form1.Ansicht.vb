' Handles the menu commands that choose the diagram type and the serial port. Each diagram command
' first sets Betriebsart to ZWEIPOL or VIERPOL, writing "BTA0" or "BTA1" to SerialPort1 only when
' the value changes. It then sets Darstellungsart, clears the four MarkerGezeichnet flags and
' calls DiagrammBeschriften and then Platzierungen. Choosing a port takes two steps: the menu item
' toggles Schnittstellenwahl and fills ListBox1 with the detected ports. A click in the list then
' stores the chosen name in PortName, in SerialPort1 and in the registry, hides the list and
' redraws through GrafikAktualisieren.
Imports System.IO.Ports
Imports System.Text
Imports System.Math
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Definition der Variablen"

#End Region

#Region "Betriebsart einstellen"

    Private Sub WirkBlindwiderstandMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WirkBlindwiderstandMenuItem.Click
        Dim k As Integer
        ' The command goes out only when the mode actually changes. Betriebsart is updated only
        ' after Write returns, so a failed write leaves it unchanged and the next click tries
        ' again, while the diagram switch below still happens.
        If Betriebsart <> ZWEIPOL Then
            Try
                SerialPort1.Write("BTA0" & vbCr)
                Betriebsart = ZWEIPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = WIRKBLIND

        ' All four flags (indices 1 to 4) are cleared before the relabel and layout calls, so
        ' those calls see none of them as drawn for the new diagram type.
        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()
    End Sub

    Private Sub BetragPhaseMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BetragPhaseMenuItem.Click
        Dim k As Integer
        ' Same mode check and order of steps as the handler above; only Darstellungsart differs.
        If Betriebsart <> ZWEIPOL Then
            Try
                SerialPort1.Write("BTA0" & vbCr)
                Betriebsart = ZWEIPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = BETRAGPHASE

        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()
    End Sub

    Private Sub StehwellenverhaeltnisMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StehwellenverhaeltnisMenuItem.Click
        Dim k As Integer
        If Betriebsart <> ZWEIPOL Then
            Try
                SerialPort1.Write("BTA0" & vbCr)
                Betriebsart = ZWEIPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = STEHWELLEN

        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()

    End Sub

    Private Sub SmithDiagrammMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmithDiagrammMenuItem.Click
        Dim k As Integer
        ' Same mode check and order of steps as the handlers above.
        If Betriebsart <> ZWEIPOL Then
            Try
                SerialPort1.Write("BTA0" & vbCr)
                Betriebsart = ZWEIPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = SMITHCHART

        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()
    End Sub

    Private Sub VNA_LinMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VNA_LinMenuItem.Click
        Dim k As Integer
        ' The VIERPOL counterpart of the handlers above: it writes "BTA1" instead of "BTA0" and
        ' uses the same retry-on-failure behaviour.
        If Betriebsart <> VIERPOL Then
            Try
                SerialPort1.Write("BTA1" & vbCr)
                Betriebsart = VIERPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = VIERPOL_LIN

        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()
    End Sub

    Private Sub VNA_LogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VNA_LogMenuItem.Click
        Dim k As Integer
        If Betriebsart <> VIERPOL Then
            Try
                SerialPort1.Write("BTA1" & vbCr)
                Betriebsart = VIERPOL
            Catch ex As Exception
                MsgBox("Problem mit serieller Schnittstelle!" & vbCrLf & ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        Darstellungsart = VIERPOL_LOG

        For k = 1 To 4
            MarkerGezeichnet(k) = False
        Next k

        DiagrammBeschriften()
        Platzierungen()
    End Sub

    Private Sub ÜberMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ÜberMenuItem.Click
        ' Shows the default Form3 instance without blocking, so Form1 stays usable; the flag is
        ' set after Show returns.
        Form3.Show()
        Form3Flag = True
    End Sub

#End Region

#Region "Menüeinträge"

    Private Sub SchnittstelleWaehlenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchnittstelleWaehlenMenuItem.Click

        Dim k As Integer
        Dim CommName As String
        Dim j As Integer
        Dim m As Integer
        Dim c As Char
        Dim NumericalChar As Integer
        Dim Zeilenzahl As Integer
        Dim Groesse As Size

        ' A toggle, so a second click on the same entry cancels the selection and runs the Else
        ' branch.
        Schnittstellenwahl = Not Schnittstellenwahl                             'Schnittstellenwahl umschalten

        If Schnittstellenwahl = True Then

            DateiMenuItem.ShowDropDown()                                        'Menü "Datei" ausklappen
            SchnittstelleWaehlenMenuItem.Text = "Auswahl abbrechen ..."         'Text des Eintrags "Schnittstelle wählen" ändern
            ListBox1.Show()                                                     'Listbox sichtbar machen

            ' The list is rebuilt on every opening; closing it always clears the items, so names
            ' are not added twice.
            Ports = SerialPort.GetPortNames()                                   'in Ports die COM-Ports anfordern

            For k = 0 To Ports.Length - 1                                       'alle vorhandenen COM-Ports von Ports(0) ... 
                ' Ports whose names start neither with "COM" nor with "/dev/" are left out of the list.
                If Ports(k).StartsWith("COM") Or Ports(k).StartsWith("/dev/") Then
                    m = Len(Ports(k))
                    CommName = "COM"
                    ' Only digits from position 4 onwards are kept, e.g. "COM12" gives "COM" & "1"
                    ' & "2" = "COM12"; any non-digit character after the prefix is dropped.
                    For j = 4 To m                                              'ab Stelle 4 beginnt die Nummer
                        c = CChar(Mid$(Ports(k), j, 1))                        'Zeichen an Stelle j
                        NumericalChar = Asc(c)
                        If NumericalChar > 47 And NumericalChar < 58 Then       'liegt c zw. den ASCII-Werten von 0 .. 9 ?
                            CommName = CommName & c                             'ja, dann an Namen anhängen
                        End If
                    Next
                    ' For "/dev/" names the digit result is discarded and the full path is kept,
                    ' e.g. "/dev/ttyUSB0".
                    If Ports(k).StartsWith("/dev/") Then CommName = Ports(k)
                    ListBox1.Items.Add(CommName)
                    ' Preselects the entry matching the stored port; if nothing matches,
                    ' SelectedIndex stays -1.
                    If CommName = PortName Then
                        ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                    End If
                End If
            Next

            Groesse = ListBox1.ClientSize
            ' CInt rounds, so a partly visible last line can count as a whole line.
            Zeilenzahl = CInt(Groesse.Height / ListBox1.ItemHeight)             'Anzahl sichtbarer Zeilen

            If PortName <> "" Then
                ' Scrolls so the selected port sits mid-list, or with no stored name shows the
                ' last entries. Example: height 160, ItemHeight 16 gives 10 lines; SelectedIndex 3
                ' gives 3 - 5 = -2, which is clamped to 0.
                k = ListBox1.SelectedIndex - (Zeilenzahl \ 2)
            Else
                k = ListBox1.Items.Count - Zeilenzahl
            End If

            ' If there are fewer items than visible lines, the lower bound wins because it is
            ' tested first, so TopIndex becomes 0.
            If k < 0 Then
                k = 0
            ElseIf k > ListBox1.Items.Count - Zeilenzahl Then
                k = ListBox1.Items.Count - Zeilenzahl
            End If
            ListBox1.TopIndex = k

        Else

            SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen"          'Text des Eintrags "Schnittstelle wählen" ändern
            DateiMenuItem.HideDropDown()                                        'Menü "Datei" nach oben einklappen
            ListBox1.Items.Clear()                                              'Inhalt der Listbox löschen
            ListBox1.Hide()                                                     'Listbox verstecken
            GrafikAktualisieren()                                               'und Grafik neu zeichnen

        End If

    End Sub

    Private Sub ListBox1_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ListBox1.Click

        SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen"              'Text des Eintrags "Schnittstelle wählen" ändern

        Dim LoadText As String
        Schnittstellenwahl = False

        LoadText = CStr(ListBox1.SelectedItem)                                  'Auswahl der Schnittstelle oder abbrechen
        ' A click on empty list space yields Nothing, and then the list only closes without
        ' changing the port.
        If LoadText IsNot Nothing AndAlso (LoadText.StartsWith("COM") Or LoadText.StartsWith("/dev/")) Then
            PortName = LoadText
            ' SerialPort.PortName can only be set while the port is closed.
            SerialPort1.PortName = LoadText
            ' CreateSubKey opens the key if it exists or creates it, so the first save also works.
            RegKey = Registry.CurrentUser.CreateSubKey(Schluessel)
            RegKey.SetValue("PortName", SerialPort1.PortName)
        End If

        DateiMenuItem.HideDropDown()                                        'Menü "Datei" nach oben einklappen
        ListBox1.Items.Clear()                                              'Inhalt der Listbox löschen
        ListBox1.Hide()                                                     'Listbox verstecken
        GrafikAktualisieren()                                               'und Grafik neu zeichnen

    End Sub
#End Region
    
End Class
