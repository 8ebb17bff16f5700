' Holds the form's shared state as public fields: per-point sweep arrays, marker values, diagram
' layout numbers, and the colors, brushes, pens and fonts used for drawing. The constructor runs
' the designer setup, and Dispose releases the designer's components before the base form. Field
' initializers in one file run in declaration order before the constructor body, so each Color
' field exists before the brushes and pens built from it. Other parts of the class read and write
' these fields directly, with no locking or accessors between them.
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so code that touches controls must come
    ''' after this call.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if components.Dispose throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Init Fields"
    Public AlteBaudRate As Integer = 9600
    Public Betriebsart As Integer = 0  'Auswahl Stand Alone(0) oder Interface(1)
    Public BluePortName As String = ""  'für BlueSMiRF
    Public BufIndex As Integer = 0
    Public ButtonBreiteK As Integer = 48
    Public ButtonBreiteS As Integer = 52
    Public ButtonHoeheK As Integer = 28  'am Bildschirm
    Public ButtonHoeheS As Integer = 24  'am Markierungslabel
    Public LabelBreiteK As Integer = 56
    Public LabelBreiteS As Integer = 40
    Public TextboxBreiteK1 As Integer = 56
    Public TextboxBreiteK2 As Integer = 40
    Public TextboxBreiteS As Integer = 60
    Public CableNo As Integer = 0    'Kabelwahl des SWR-Meters
    Public CompileDate As String = "30.08.2012"
    Public B1 As Double = 0  'imaginärer Teil des Leitwertes des angepassten  Leitungsendes
    Public Dateiname As String = ""
    Public Datenzeiger As Integer = 0  'Zeiger-Variable V
    ''' <summary>
    ''' VB array bounds are inclusive, so (MaxPoint) gives 267 elements with indices 0 to 266. All
    ''' per-point arrays here share that bound, so a loop over them must end at MaxPoint.
    ''' </summary>
    Public dM(MaxPoint) As Single
    Public Frequenz(MaxPoint) As Integer
    Public VNAPhase(MaxPoint) As Double
    Public Amplitude(MaxPoint) As Double
    ''' <summary>
    ''' These start at 1 and 0, the only two valid first indices of the (1, MaxPoint) coordinate
    ''' arrays declared further down.
    ''' </summary>
    Public FeldzeigerAlt As Integer = 1
    Public FeldzeigerNeu As Integer = 0
    Public fStart As Integer = 49999
    Public fStop As Integer = 166000000
    Public fStopZufStart As Double = 1.01
    Public FormZoomFaktor As Double = 1.0  'falls kein Zoom
    ''' <summary>
    ''' The value is 180 divided by pi, the number of degrees in one radian; for example, a value of
    ''' pi/2 radians times 57.29577951 gives about 90 degrees.
    ''' </summary>
    Public Gradmass As Double = 57.29577951
    Public G1 As Double = 0    'angepasstes Leitungsende
    Public Schluessel As String = "Software\ExampleAuthor\TELVIVIO_MkIII"
    Public LeseFehlerZaehler As Integer = 0
    Public lGeometr As Double = 0
    Public LoopCntr As Integer = 0
    Public MarkerFokus As Integer = 1
    ''' <summary>
    ''' A bound of 4 gives five slots, 0 to 4, in this and the following marker arrays, while the
    ''' fields below define only four positions, Marker1Rel to Marker4Rel, which are spaced 0.04
    ''' apart.
    ''' </summary>
    Public MarkerGezeichnet(4) As Boolean
    Public Marker1Rel As Double = 0.04
    Public Marker2Rel As Double = 0.08
    Public Marker3Rel As Double = 0.12
    Public Marker4Rel As Double = 0.16
    Public MTitle(4) As String   'Haltebereich Markergeschichten
    Public fM(4) As Integer
    Public RM(4) As Double
    Public XM(4) As Double
    Public XMabs(4) As Double
    Public ZM(4) As Double
    Public PhiM(4) As Double
    Public SWRM(4) As Double
    Public rM_Betr(4) As Double  'Marker-reflexionsfaktor absolut
    ''' <summary>
    ''' Unlike the marker arrays around them, the real and imaginary parts are single values rather
    ''' than one per marker.
    ''' </summary>
    Public rM_Re As Double = 0
    Public rM_Im As Double = 0
    Public rM_Phi(4) As Double
    Public AmplM(4) As Double
    Public PegelM(4) As Double
    Public PhaseM(4) As Double
    Public PhaseMrad(4) As Double
    Public xMalt(4) As Integer
    Public yMaalt(4) As Integer
    Public yMbalt(4) As Integer
    Public phiEnd As Single = 359.9F
    ''' <summary>
    ''' These limits are 720 and -180, meaning two full turns upward and half a turn downward.
    ''' </summary>
    Public phimax As Double = 2 * 360
    Public phimin As Double = -0.5 * 360
    Public phiStart As Single = 0.1F
    Public Phi_top As Integer = 0
    Public Phi_bot As Integer = -270
    Public PortName As String = ""
    Public RegPortName As String = ""
    Public Scheinwiderstand(MaxPoint) As Single
    Public PortScan As Integer = 0    '0 => nein, 1 => ja
    Public PortZeiger As Integer = -1
    Public Phase(MaxPoint) As Single    'Phase
    Public ProgressbarCntr As Boolean = False
    Public Projektpfad As String = ""
    Public r_Betr(MaxPoint) As Double   'reflexionsfaktor(frequenzabhängig)
    Public r_Im(MaxPoint) As Double
    Public r_Phi(MaxPoint) As Double
    Public r_Re(MaxPoint) As Single
    ''' <summary>
    ''' A bound of 7 gives eight elements, 0 to 7, for each of R1 and X1.
    ''' </summary>
    Public R1(7) As Double   'angepasstes Leitungsende
    Public X1(7) As Double   'angepasstes Leitungsende
    Public ReadBank As Integer = 0
    Public SatzNr As Integer = 0
    Public SWR(MaxPoint) As Single
    Public ShowCnt As Integer = 0
    Public Timer1Zeiger As Integer = 0
    Public TypStr As String = ""
    Public UBatt As Double = 11.1
    Public USBPortName As String = ""
    Public VNAPhiScale As Double = 1.25
    Public Wert2 As Integer = 0
    Public Wirkwiderstand(MaxPoint) As Double
    Public Blindwiderstand(MaxPoint) As Double
    ''' <summary>
    ''' A bound of 4095 gives a buffer of 4096 characters.
    ''' </summary>
    Public Zeichenfeld(4095) As Char
    Public Zeilenbuffer As String = ""

    'Neuer Begrenzungskasten
    Public maxxIndex As Integer = 0
    Public NutzBreite As Integer = 799
    Public NutzHoehe As Integer = 599
    Public PhiScale As Double = 450 '5Grad => 1cm, (1Grad = 2Pixel)   =>  360Grad - Skala = 18cm (=450Pixel)
    Public SWRScale As Double = 450
    ''' <summary>
    ''' A bound of 99 gives 100 entries here and in DxKoordFeld, xFrequFeld and xKoordFeld, so loops
    ''' over these must stop at 99.
    ''' </summary>
    Public xScaletxtFeld(99) As String
    Public xColorFeld(99) As Boolean

#End Region

#Region "Init Pens,Colors,Brushes,Fonts,txtFormat"
    Public A As Integer = 0
    Public R As Integer = 0
    Public B As Integer = 0
    Public G As Integer = 0

    ''' <summary>
    ''' FromArgb takes alpha first, and every color here uses 255, which makes it fully opaque.
    ''' </summary>
    Public FarbeLeinwand As Color = Color.FromArgb(255, 255, 255, 235)
    Public FarbeLeichtGruen As Color = Color.FromArgb(255, 191, 255, 191)
    Public FarbeLeichtLila As Color = Color.FromArgb(255, 223, 192, 255)
    Public FarbeLeichtblau As Color = Color.FromArgb(255, 159, 159, 255)
    Public FarbeLeichtRot As Color = Color.FromArgb(255, 255, 159, 191)
    Public FarbeTiefRot As Color = Color.FromArgb(255, 255, 63, 95)
    Public FarbeWeiss As Color = Color.FromArgb(255, 255, 255, 255)
    ''' <summary>
    ''' The number in each gray name rises as the channel value falls, from 239 for Grau05 down to
    ''' 32 for Grau95, so higher numbers are darker.
    ''' </summary>
    Public FarbeGrau05 As Color = Color.FromArgb(255, 239, 239, 239)
    Public FarbeGrau10 As Color = Color.FromArgb(255, 223, 223, 223)
    Public FarbeGrau20 As Color = Color.FromArgb(255, 207, 207, 207)
    Public FarbeGrau35 As Color = Color.FromArgb(255, 191, 191, 191)
    Public FarbeGrau50 As Color = Color.FromArgb(255, 175, 175, 175)
    Public FarbeGrau65 As Color = Color.FromArgb(255, 143, 143, 143)
    Public FarbeGrau80 As Color = Color.FromArgb(255, 96, 96, 96)
    Public FarbeGrau90 As Color = Color.FromArgb(255, 64, 64, 64)
    Public FarbeGrau95 As Color = Color.FromArgb(255, 32, 32, 32)
    Public FarbeSchw As Color = Color.FromArgb(255, 0, 0, 0)
    ''' <summary>
    ''' These two brushes share the same color but are separate objects, so changing one does not
    ''' change the other.
    ''' </summary>
    Public SchriftFarbeLeinwand As New SolidBrush(FarbeLeinwand)
    Public FuellFarbeLeinwand As New SolidBrush(FarbeLeinwand)
    ''' <summary>
    ''' This brush takes the system scroll-bar color, so it follows the Windows color scheme instead
    ''' of a fixed value.
    ''' </summary>
    Public FuellFarbeLeichtGrau As New SolidBrush(System.Drawing.SystemColors.ScrollBar)
    Public FuellFarbeLeichtGruen As New SolidBrush(FarbeLeichtGruen)
    Public FuellFarbeLeichtBlau As New SolidBrush(FarbeLeichtblau)
    Public FuellFarbeTiefRot As New SolidBrush(FarbeTiefRot)

    ''' <summary>
    ''' These pens use FarbeLeinwand, so redrawing a 1- or 2-pixel line with the matching width
    ''' paints over it in that color.
    ''' </summary>
    Public LoeschStift1 As New Pen(FarbeLeinwand, 1)
    Public LoeschStift2 As New Pen(FarbeLeinwand, 2)
    Public Stiftweiss As New Pen(FarbeWeiss, 1)
    Public StiftGrau05 As New Pen(FarbeGrau05, 1)
    Public StiftGrau10 As New Pen(FarbeGrau10, 1)     '223,223,223
    Public StiftGrau20 As New Pen(FarbeGrau20, 1)     '207,207,207
    Public StiftGrau35 As New Pen(FarbeGrau35, 1)     '191,191,191
    Public StiftGrau50 As New Pen(FarbeGrau50, 1)     '175,175,175
    Public StiftGrau65 As New Pen(FarbeGrau65, 1)     '143,143,143
    Public StiftGrau80 As New Pen(FarbeGrau80, 1)    '96,96,96
    Public StiftGrau90 As New Pen(FarbeGrau90, 1)    '64,64,64
    Public StiftGrau95 As New Pen(FarbeGrau95, 1)    '32,32,32
    Public StiftSchwarz As New Pen(FarbeSchw, 1)
    ''' <summary>
    ''' With only a size given, Font measures in points, and 08 is simply the literal 8.
    ''' </summary>
    Public Font8 As New System.Drawing.Font("Arial", 08)
    Public Font10 As New System.Drawing.Font("Arial", 10)
    Public Font10F As New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
    Public Font12 As New System.Drawing.Font("Arial", 12)
    ''' <summary>
    ''' A default StringFormat is used until code sets its alignment.
    ''' </summary>
    Public txtFormat As New StringFormat
#End Region

#Region "Init Diagramm- Attribute"
    ''' <summary>
    ''' The width between the side margins, 744 minus 25, is 719, which matches xLaenge below.
    ''' </summary>
    Public Randli As Integer = 25  'Randlinke
    Public Randre As Integer = 744  'Randrechte
    Public Randob As Integer = 20
    Public Randun As Integer = 579
    ''' <summary>
    ''' Smith_r is half of Smith_D.
    ''' </summary>
    Public Smith_D As Integer = 400
    Public Smith_r As Integer = 200
    ''' <summary>
    ''' SWRLine, SWRTab and DSWRLine all use a bound of 15, which gives 16 entries each, so an index
    ''' valid for one is valid for all three.
    ''' </summary>
    Public SWRLine(15) As Integer
    Public SWRTab(15) As String
    Public xalt As Integer = 0
    Public xLaenge As Integer = 719
    Public RLine(12) As Integer
    Public xLinks As Integer = 25
    Public xMitte As Integer = 399
    Public xRechts As Integer = 774
    Public xScale As Double = 120       'Ohm, also vom Ursprung aus
    Public xZoom As Double = 3.12
    Public yLaenge As Integer = 450
    ''' <summary>
    ''' This value is half of yLaenge, 450 divided by 2.
    ''' </summary>
    Public yMitte As Integer = 225
    Public yOben As Integer = 20
    Public yPhi As Integer = 0    '= yMitte
    Public yPhiDelta As Integer = 450
    ''' <summary>
    ''' Because GDI+ y coordinates grow downward, the maximum phase has the smaller y value (21) and
    ''' the minimum the larger one (500).
    ''' </summary>
    Public yPhiMax As Integer = 21
    Public yPhiMin As Integer = 500
    Public yPhiNull As Integer = 250
    Public yScale As Double = 50
    Public yUnten As Integer = 575
    Public xFreiKarth As Integer = 100
    Public yFreiKarth As Integer = 220
    Public xFreiSmith As Integer = 180
    Public yFreiSmith As Integer = 136
#End Region

#Region " Init Arrays"
    Public DSWRLine(15) As Single
    Public DxKoordFeld(99) As Single
    Public xFrequFeld(99) As Integer
    ''' <summary>
    ''' Each array of this shape has two rows, 0 and 1, with one column per sweep point, 0 to
    ''' MaxPoint; the first index therefore has to stay 0 or 1.
    ''' </summary>
    Public xSmithFeld(1, MaxPoint) As Integer
    Public xKoordFeld(99) As Integer
    Public ySmithFeld(1, MaxPoint) As Integer
    Public yRFeld(1, MaxPoint) As Integer
    Public ySchFeld(1, MaxPoint) As Integer
    Public yPhiFeld(1, MaxPoint) As Integer
    Public ySWRFeld(1, MaxPoint) As Integer
    Public yXFeld(1, MaxPoint) As Integer
    Public yAmplFeld(1, MaxPoint) As Integer
    Public yVNAPhaseFeld(1, MaxPoint) As Integer
#End Region

End Class
