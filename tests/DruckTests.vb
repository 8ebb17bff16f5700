Imports System.Drawing.Printing

<Collection("Programm")>
Public Class DruckTests

    ''' <summary>
    ''' A print preview at one pixel per millimetre. libgdiplus reports VisibleClipBounds in pixels
    ''' whatever the page unit, so the page that PrintPage lays out in millimetres lands on the
    ''' preview only where pixels and millimetres agree.
    ''' </summary>
    Private Class Vorschau
        Inherits PreviewPrintController

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            MyBase.OnStartPage(document, e).Dispose()
            Dim Seite = CType(GetPreviewPageInfo().Last().Image, Bitmap)
            Seite.SetResolution(25.4F, 25.4F)
            Return Graphics.FromImage(Seite)
        End Function
    End Class

    ''' <summary>Prints the page through PrintDocument1 into the preview and counts the curve's blue pixels.</summary>
    Private Shared Function BlauePunkte(F As Global.BRAVIVO.Form1) As Integer
        Dim V As New Vorschau()
        F.PrintDocument1.PrintController = V
        F.PrintDocument1.Print()
        Dim Seite = CType(V.GetPreviewPageInfo()(0).Image, Bitmap)
        Dim n As Integer = 0
        For x = 0 To Seite.Width - 1
            For y = 0 To Seite.Height - 1
                Dim P = Seite.GetPixel(x, y)
                If P.A > 0 AndAlso P.B > 200 AndAlso P.R < 80 AndAlso P.G < 80 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub SeiteZeigtKurveInDiagrammUndSmithAnsicht()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                Assert.True(BlauePunkte(F) > 500)
                F.SmithDiagrammMenuItem.PerformClick()
            End Sub)
        Geraet.NaechsterSatz(F)
        Auf(Sub() Assert.True(BlauePunkte(F) > 500))
    End Sub

End Class
