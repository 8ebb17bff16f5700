Imports Microsoft.Win32

''' <summary>
''' Shares the UI thread and registry key with the other tests of this collection, so these tests
''' run one after another.
''' </summary>
<Collection("Programm")>
Public Class VerbindungTests

    <Fact>
    Public Sub VerbindenFindetGeraetUndZeigtSweep()
        Geraet.Starten()
        Dim F = Programm.Starten()
        Auf(Sub() F.VerbindenMenuItem1.PerformClick())
        ' Uses the default wait of 10 seconds.
        Assert.True(Warten(Function() F.Schnittstelle_gefunden))
        Auf(Sub()
                Assert.Contains("Prüfe /dev/ttyUSB0", F.ListBox1.Items.Cast(Of String))
                Assert.Contains("auf /dev/ttyUSB0 gefunden!", F.ListBox1.Items.Cast(Of String))
                Assert.Equal("Verbindung trennen", F.VerbindenMenuItem1.Text)
            End Sub)
        Geraet.NaechsterSatz(F)
        Auf(Sub()
                ' Points 0 and 266 are the sweep's ends, since Frequenz(266) is 30 MHz. For Z =
                ' 30+0j the reflection magnitude is 20/80 = 0.25, so SWR is 1.25/0.75 ≈ 1.667,
                ' allowed within 1%.
                For Each i In {0, 100, 200, 266}
                    Dim Z = Geraet.Last(F.Frequenz(i))
                    Assert.InRange(F.Wirkwiderstand(i), 29.95, 30.05)
                    Assert.InRange(F.Blindwiderstand(i), Z.Imaginary - 0.051, Z.Imaginary + 0.051)
                    Dim Betrag As Double = ((Z - 50) / (Z + 50)).Magnitude
                    Assert.InRange(F.SWR(i), (1 + Betrag) / (1 - Betrag) * 0.99, (1 + Betrag) / (1 - Betrag) * 1.01)
                Next
                Assert.Equal(1000000, F.Frequenz(0))
                Assert.Equal(30000000, F.Frequenz(266))
                ' The decimal point comes from the invariant culture that Programm sets on the UI
                ' thread.
                Assert.Equal("1.000M", F.TextBox1.Text)
                Assert.Equal("30.000M", F.TextBox2.Text)
                Assert.Equal("0.00 m", F.TextBox3.Text)
                Assert.Equal("11.50 V", F.Label46.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub TrennenSchliesstPortUndSpeichertMarker()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                ' Disconnecting writes the marker positions to the registry; 0.375 is exact as a
                ' Double, so it is compared exactly, while Marker1 is compared to 12 places.
                F.Marker2Rel = 0.375
                F.VerbindenMenuItem1.PerformClick()
                Assert.False(F.SerialPort1.IsOpen)
                Assert.Equal("mit Messgerät verbinden", F.VerbindenMenuItem1.Text)
            End Sub)
        Dim Schluessel = Registry.CurrentUser.OpenSubKey(Programm.Schluessel)
        Assert.Equal(0.375, CDbl(Schluessel.GetValue("Marker2")))
        Assert.Equal(Auf(Function() F.Marker1Rel), CDbl(Schluessel.GetValue("Marker1")), 12)
    End Sub

    <Fact>
    Public Sub OhneAntwortEndetSucheMitMeldung()
        Geraet.Starten("Aus")
        Dim F = Programm.Starten()
        ' Nachlauf keeps the timer answering for 15 seconds, because a timer shows the box after
        ' the click's handler has returned; the box text is the result.
        Assert.Equal("Schnittstelle antwortet nicht.", MeldungBeantworten(Sub() F.VerbindenMenuItem1.PerformClick(), Nachlauf:=15))
        Assert.False(Auf(Function() F.Schnittstelle_gefunden))
    End Sub

End Class
