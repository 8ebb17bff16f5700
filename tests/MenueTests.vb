Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Every test in the "Programm" collection shares the one UI thread and the registry key that
''' Programm.Starten clears, so the tests run one after another.
''' </summary>
<Collection("Programm")>
Public Class MenueTests

    <Fact>
    Public Sub SchnittstelleWaehlenSpeichertPortUndVerbindenPrueftIhnZuerst()
        Geraet.Starten()
        ' The asserts at the end expect ttyUSB1 to be tried first and the device to be found on
        ' ttyUSB0.
        Geraet.Dazu("Port=/dev/ttyUSB1", "Aus")
        Dim F = Programm.Starten()
        Auf(Sub()
                ' The first click fills and shows the port list and turns the menu item into its
                ' cancel entry.
                F.SchnittstelleWaehlenMenuItem.PerformClick()
                Assert.Equal("Auswahl abbrechen ...", F.SchnittstelleWaehlenMenuItem.Text)
                Assert.Contains("/dev/ttyUSB0", F.ListBox1.Items.Cast(Of String))
                ' A second click closes the list and keeps the port.
                F.SchnittstelleWaehlenMenuItem.PerformClick()
                Assert.False(F.ListBox1.Visible)
                ' Cancelling the list stores no PortName, and Starten deleted the key, so the
                ' value is still absent.
                Assert.Null(Registry.CurrentUser.OpenSubKey(Programm.Schluessel).GetValue("PortName", Nothing))
                F.SchnittstelleWaehlenMenuItem.PerformClick()
                ' Setting SelectedItem alone raises no Click, so OnClick is invoked through
                ' Ausloesen; that handler stores the choice and hides the list.
                F.ListBox1.SelectedItem = "/dev/ttyUSB1"
                Ausloesen(F.ListBox1, "Click", EventArgs.Empty)
                Assert.False(F.ListBox1.Visible)
            End Sub)
        ' Read on the test thread after Auf has returned, so the Click handler has already written
        ' the value.
        Assert.Equal("/dev/ttyUSB1", Registry.CurrentUser.OpenSubKey(Programm.Schluessel).GetValue("PortName"))
        Auf(Sub() F.VerbindenMenuItem1.PerformClick())
        ' Warten checks the flag on the UI thread every 50 ms, here for up to 20 seconds.
        Assert.True(Warten(Function() F.Schnittstelle_gefunden, 20))
        Auf(Sub()
                ' The stored port is checked first as item 0 before the search moves on to
                ' ttyUSB0.
                Assert.Equal("Prüfe /dev/ttyUSB1", F.ListBox1.Items(0))
                Assert.Contains("auf /dev/ttyUSB0 gefunden!", F.ListBox1.Items.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub InfoZeigtVersionUndDatum()
        Dim F = Programm.Starten()
        Auf(Sub()
                F.ÜberMenuItem.PerformClick()
                ' The Über click shows the default Form3 instance, which lives on the same UI
                ' thread as Form1.
                Dim Info = Global.BRAVIVO.My.MyProject.Forms.Form3
                Assert.True(Info.Visible)
                Assert.Equal("Version:" & vbCrLf & "3.39", Info.Label4.Text)
                Assert.Equal("Datum:" & vbCrLf & "30.08.2012", Info.Label5.Text)
                Info.Button1.PerformClick()
                Assert.False(Info.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub BeendenSpeichertEinstellungenUndNeustartStelltAnsichtWiederHer()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                ' This view is the one stored as Darstellungsart 2, as checked after closing.
                F.StehwellenverhaeltnisMenuItem.PerformClick()
                F.Projektpfad = "/tmp"
            End Sub)
        ' Begin-invoked, because the click closes the program and ends the UI thread's message
        ' loop; Beendet then waits up to 10 seconds for that thread to end.
        Anstossen(Sub() F.BeendenMenuItem.PerformClick())
        Assert.True(Programm.Beendet(10))
        Assert.True(F.IsDisposed)
        Assert.False(F.SerialPort1.IsOpen)
        Dim Schluessel = Registry.CurrentUser.OpenSubKey(Programm.Schluessel)
        Assert.Equal("/tmp", Schluessel.GetValue("Projektpfad"))
        Assert.Equal(2, CInt(Schluessel.GetValue("Darstellungsart")))
        ' Compared to 12 decimal places against the marker position the form still holds.
        Assert.Equal(F.Marker3Rel, CDbl(Schluessel.GetValue("Marker3")), 12)
        ' Starten(False) keeps the registry key, so the new form reads the saved view; Auf starts
        ' a new UI thread because the old one has ended.
        Dim G = Programm.Starten(False)
        Auf(Sub() Assert.Equal(2, G.Darstellungsart))
    End Sub

    <Fact>
    Public Sub AltTasteZeichnetNeuUndGroesseOrdnetAn()
        Dim F = Programm.Starten()
        Auf(Sub()
                ' Timer5 is stopped first, so an enabled timer afterwards can only come from the
                ' Alt key handler.
                F.Timer5.Stop()
                Ausloesen(F, "KeyDown", New KeyEventArgs(Keys.Menu Or Keys.Alt))
                Assert.True(F.Timer5.Enabled)
                Assert.Equal(200, F.Timer5.Interval)
                Dim Rechts As Integer = F.xRechts
                ' Widening the form by 200 pixels moves xRechts by the same amount, and the
                ' drawing surface's clip still reaches it.
                F.Width += 200
                Assert.Equal(Rechts + 200, F.xRechts)
                Assert.True(F.Grafik.VisibleClipBounds.Right >= F.xRechts)
            End Sub)
    End Sub

End Class
