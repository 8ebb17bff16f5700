''' <summary>
''' Checks the main form right after a fresh start: which menu items and text boxes are enabled
''' before a device is connected or a file is read, and that a Paint with PaintFlag cleared starts
''' Timer5 for a delayed redraw.
''' </summary>
<Collection("Programm")>
Public Class StartTests

    <Fact>
    Public Sub HauptfensterZeigtStartzustand()
        Dim F = Programm.Starten()
        Auf(Sub()
                Assert.Equal("BRAVIVO", F.Text)
                Assert.True(F.VerbindenMenuItem1.Enabled)
                Assert.True(F.DateiEinlesenMenuItem.Enabled)
                Assert.False(F.KurveSpeichernMenuItem.Enabled)
                Assert.False(F.KurveSpeichernUnterMenuItem.Enabled)
                Assert.False(F.DruckenMenuItem.Enabled)
                Assert.False(F.TextBox1.Enabled)
                Assert.False(F.TextBox2.Enabled)
                Assert.False(F.TextBox3.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub FreigelegteFlaecheWirdVerzoegertNeuGezeichnet()
        Dim F = Programm.Starten()
        Auf(Sub()
                ' Clearing PaintFlag and stopping Timer5 means Timer5.Enabled afterwards can only
                ' be set by the Paint handler, which gets a real Graphics of the form.
                F.PaintFlag = False
                F.Timer5.Stop()
                Using G = F.CreateGraphics()
                    Ausloesen(F, "Paint", New PaintEventArgs(G, F.ClientRectangle))
                End Using
                Assert.True(F.Timer5.Enabled)
            End Sub)
    End Sub

End Class
