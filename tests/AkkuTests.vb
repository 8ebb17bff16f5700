<Collection("Programm")>
Public Class AkkuTests

    <Fact>
    Public Sub LeererAkkuZeigtRotUndWarnt()
        Dim F = Geraet.Verbinden("U=8.50")
        Auf(Sub()
                Assert.Equal(Color.Red, F.ProgressBar1.ForeColor)
                Assert.Equal(0, F.ProgressBar1.Value)
                Assert.Equal("8.50 V", F.Label46.Text)
            End Sub)
        ' The warning sound played without an exception when sweeps keep coming.
        Geraet.NaechsterSatz(F, 2)
    End Sub

    <Fact>
    Public Sub UeberladenerAkkuBlinktUndWarnt()
        Dim F = Geraet.Verbinden("U=13.00")
        Auf(Sub()
                Assert.Equal(100, F.ProgressBar1.Value)
                ' At 13.00 V the bar is full and Timer6 runs, while at the normal 11.50 V it stays
                ' off.
                Assert.True(F.Timer6.Enabled)
                Assert.Equal("13.00 V", F.Label46.Text)
            End Sub)
        Geraet.NaechsterSatz(F, 2)
    End Sub

    <Fact>
    Public Sub NormalerAkkuZeigtGruen()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                Assert.Equal(Color.Green, F.ProgressBar1.ForeColor)
                Assert.Equal(69, F.ProgressBar1.Value)
                Assert.False(F.Timer6.Enabled)
                Assert.Equal("11.50 V", F.Label46.Text)
            End Sub)
    End Sub

End Class
