<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Deklarationen"
    ' -------------------------------------------------------------
    ' -------------------------------------------------------------
    '
    '   Form1 ist die direkte Formularanbindung. Hier erfolgen die
    '   Start- und Stopparameter der jeweiligen Betriebsarten und 
    '   Formulargestaltung. Alle notwendigen Daten werden ausgetauscht
    '
    ' -------------------------------------------------------------
    ' -------------------------------------------------------------


    ' -------------------------------------------------------------
    '   Formulardeklarationen   Form1
    ' -------------------------------------------------------------

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnsichtMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerbindenMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchnittstelleWaehlenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateiEinlesenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KurveSpeichernMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KurveSpeichernUnterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DruckenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WirkBlindwiderstandMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BetragPhaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StehwellenverhaeltnisMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithDiagrammMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VNA_LinMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VNA_LogMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÜberMenuItem As System.Windows.Forms.ToolStripMenuItem


    ' -------------------------------------------------------------
    '   Parameterdefinition  Form1
    ' -------------------------------------------------------------

    Private Const MaxPoint As Integer = 266           'Anzahl Data/15ms-Block, integer

    ''' <summary>
    ''' This is 1/266 ≈ 0.003759398496, computed by hand so that a scale can multiply instead of
    ''' divide. Nothing derives it from MaxPoint, so if MaxPoint changes this value must be
    ''' recomputed, or every use keeps scaling by 266 points.
    ''' </summary>
    Private Const EinsDurchMaxPoint As Double = 0.003759398496        ' 1/MaxPoint

    Private Const fmin As Integer = 50000           ' untere Arbeitsfrequenz                          [Hz]
    ''' <summary>
    ''' 165,000,000 Hz fits in Integer, whose limit is 2,147,483,647. Frequencies here are Integer,
    ''' so the product of two frequencies, or a frequency times more than 13, overflows. Under
    ''' Visual Basic's default overflow checks that throws OverflowException, so widen to Long or
    ''' Double first.
    ''' </summary>
    Private Const fmax As Integer = 165000000           ' theor. max. obere Arbeitsfrequenz = VCO max     [Hz]

    Private Const UBattMax As Double = 12.6      ' [V] fuer Akku OBEN!
    Private Const UBattMin As Double = 9        ' [V] fuer Akku OBEN!
    ''' <summary>
    ''' This is 1 / (12.6 − 9) = 1 / 3.6 ≈ 0.2778, computed by hand. It must be recomputed whenever
    ''' UBattMax or UBattMin changes. Example: 10.8 V lies (10.8 − 9) × 0.2778 = 0.5 of the way
    ''' between the two limits.
    ''' </summary>
    Private Const EinsDurchUBattMaxMinusUBattMin As Double = 0.277777778    ' 1.0 / (UBattMax - UBattMin)

    Private Const Z0 As Integer = 50            ' [Ohm]
    ''' <summary>
    ''' The / operator divides in floating point, so G0 is 1 / 50 = 0.02 S. The integer operator \
    ''' would give 0. As a Single it carries about seven significant digits.
    ''' </summary>
    Private Const G0 As Single = 1 / Z0        ' [Siemens]


    ' --------------------------------------------------------
    '   Darstellungsarten der Kurvenscharen defineren
    ' --------------------------------------------------------

    ' Betriebsarten 
    Private Const KEINE As Integer = 0           ' Betriebsart keine Antwort    -> GUI im Pause
    Private Const ZWEIPOL As Integer = 2           ' Betriebsart ZWEIPOL     [R,X]
    ''' <summary>
    ''' VIERPOL is 4, the same number as VIERPOL_LIN, and ZWEIPOL is 2, the same as STEHWELLEN.
    ''' Betriebsart and Darstellungsart must stay in separate variables, and each must be compared
    ''' only with constants from its own group.
    ''' </summary>
    Private Const VIERPOL As Integer = 4           ' Betriebsart VIERPOL    (S11)

    ' Darstellungsart
    Private Const WIRKBLIND As Integer = 0           ' Darstellungsart Wirk-/Blindwiderstand   Zweipol,Vierpol
    Private Const BETRAGPHASE As Integer = 1           ' Darstellungsart Betrag/Phase            Zweipol,Vierpol
    Private Const STEHWELLEN As Integer = 2           ' Darstellungsart Stehwellenverhaeltnis   Zweipol,Vierpol
    Private Const SMITHCHART As Integer = 3           ' Darstellungsart Smithchart              Zweipol,Vierpol
    Private Const VIERPOL_LIN As Integer = 4           ' Darstellungsart Dämpfung lin. in Gain   nur Vierpol
    Private Const VIERPOL_LOG As Integer = 5           ' Darstellungsart Dämpfung log. in dB     nur Vierpol

    ' Portsuche
    Private Const FIRSTPAINT As Integer = 0           ' Oberflaechenaufbauschritt
    Private Const PORTSUCHE As Integer = 1           ' serielle Port-Suche laeuft
    Private Const PORTOPEN As Integer = 2           ' Warten auf Bereitstellung serieller Port
    Private Const CONNECT_REQUEST As Integer = 3           ' Warten auf Connect (Verbindung mit Device herstellen)
    Private Const GET_REPLY As Integer = 4           ' Warten auf die Reply 4F auf den CONNECT_REQUEST
    Private Const STATIONAER As Integer = 5           ' Station ist connectet. Keine Gerätebefehle. Greift auf CONNECT_REQUEST und GET_REPLY zurück
    Private Const DATEIBETRIEB As Integer = 6           ' Zeichenausgabe aus der Datei laeuft

    ''' <summary>
    ''' These connection states reuse the numbers 1, 2 and 6, which also name PORTSUCHE, PORTOPEN
    ''' and DATEIBETRIEB in the set above. A variable can therefore hold states from only one of the
    ''' two sets. If the sets are mixed, 6 means both file playback and USB port search.
    ''' </summary>
    Private Const USB_REQUEST As Integer = 1           ' Request USB-Betrieb (Windows Messageschleife)
    Private Const BLU_REQUEST As Integer = 2           ' Request Bluetooth-Betrieb (Windows Messageschleife)
    Private Const USBPORTSUCHE As Integer = 6           ' RegSuche nach aktivem USB-Port
    Private Const USBPORTPRUEFEN As Integer = 7           ' Test auf gueltige Schnittstelle
    Private Const USB_BETRIEB As Integer = 8           ' Betriebszustand mit USB-Verbindung
    Private Const BLUETOOTHSUCHE As Integer = 9           ' Registry-Suche nach COM-Port
    Private Const PORTWAIT As Integer = 10          ' Warten auf Freigabe COM-Port
    Private Const BLUETOOTHPRUEFEN As Integer = 11          ' Test auf gueltige Schnittstelle
    Private Const BLUETOOTH_BETRIEB As Integer = 12          ' Betriebszustand mit Bluetooth-Verbindung

    ' SteuerZeichen
    Private Const SYNCHRONZEILE As Integer = 1           ' SteuerZeichenZeile der Datei:  eine LeerZeile
    Private Const HEADERZEILE As Integer = 2           ' Steuerzeichenzeile der Datei:  HeaderZeile
    Private Const DATENZEILE As Integer = 3           ' Steuerzeichenzeile der Datei

    Private Const CRLF As String = vbCrLf       ' Ctrl-M + Ctrl-J     (CarriageReturn and LineFeed)
    Private Const CR As Char = vbCr        ' Ctrl-M               (CarriageReturn)

    Private Const MsgboxTitel As String = "BRAVIVO"  ' Menueauswahl

    Public Const VersionsNr As String = "3.39"

    Private Const dxM As Integer = 5
    Private Const dyM As Integer = 8
    Private Const DxFreiKarth As Single = 60
    Private Const DyFreiKarth As Single = 80
    Private Const DxFreiSmith As Single = 90
    Private Const DyFreiSmith As Single = 35
    ''' <summary>
    ''' Both factors are hand-rounded to about eleven significant figures: 1/180 ≈ 0.0055555555556
    ''' and 1/45 ≈ 0.022222222222. Multiplying by them replaces a division, at a relative error far
    ''' below pixel resolution.
    ''' </summary>
    Private Const EinsDurch180 As Double = 0.0055555555556      ' 1/180
    Private Const EinsDurch45 As Double = 0.022222222222        ' 1/45


    ' -------------------------------------------------------------
    '   Variablendeklarationen  Form1 (numerisch)
    ' -------------------------------------------------------------

    Public Antwort As MsgBoxResult              ' Button-RückgabeWert bei MessageBoxen

    ''' <summary>
    ''' Values 0 to 5. Values 4 and 5 are marked for Vierpol only, so a Zweipol data set needs one
    ''' of 0 to 3. Unassigned, the field is 0, which is WIRKBLIND.
    ''' </summary>
    Public Darstellungsart As Integer           ' WIRKBLIND ... VIERPOL_LOG     ->  0...5
    Public DateiDatum As DateTime           ' DateiErstellungsDatum  


    Public Ports() As String           ' Array der verfuegbaren COM-Nummern in ASCII

    ''' <summary>
    ''' RegistryKey holds an open registry handle until Close or Dispose is called on it.
    ''' </summary>
    Public RegKey As Microsoft.Win32.RegistryKey    ' BlueToothRegistry-Name

    Public Dezimalkomma As Boolean
    Public FirstPage As Boolean            ' Schreibaufforderungen und Veraenderungen wegen Paintaufruf verhindern
    Public Form3Flag As Boolean           ' Form3: Motherboard vorhanden
    Public GrafikAktualisierenFlag As Boolean           ' direkter Aufruf 'Form1.Refresh()' bringt großes Rauschen, deshalb Form1_Paint-Aufruf grafisch verzoegern
    Public initialisiert As Boolean          ' true, wenn Registry und ComPort (1 - n) erfolgreich aufgerufen wurde
    Public PaintFlag As Boolean           ' paint() erst nach Initialisierung (Settings, Port) starten

    Public Schnittstelle_gefunden As Boolean
    Public MarkerfLag As Boolean
    Public PlatzmangelFlag As Boolean        ' PlatzmangelFlag zum frühzeitigem Stoppen des Ausdrucks
    Public PortKandidatGefunden As Boolean  'Temporärer Portsuchflag...
    Public PortNameGefunden As Boolean
    Public Schnittstellenwahl As Boolean      ' true, wenn manueller Portanschluss angefordert ist
    Public ZweitBetaetigung As Boolean
    Public Zweitbild As Boolean    ' belegt mit Info 'Grafik auf LCD-Anzeige' seitens der Firmware

    ' Array für Zeichenausgabe

    ' Eigenschaften

    ' Array mit fuenf Eintraegen zur Nutzung der Marker

    Public Grafik As Graphics
    Public dxF10 As Integer
    Public dxF10div2 As Integer              ' dxF10 / 2    ( dimensionslos )
    Public dyF10 As Integer
    Public dytop As Integer


    ' -------------------------------------------------------------
    '   Arraydeklarationen (numerisch)
    ' -------------------------------------------------------------

    ' Doubleberechnung
    Public DBreite As Single  ' Feldbreite [Pixel]
    Public DHoehe As Single  ' Feldhoehe  [Pixel]
    Public Dx0 As Single  ' Nullstellung der x-Achse [Klickpositionszuordnung]
    Public Dy0 As Single  ' Nullstellung der y-Achse [Klickpositionszuordnung]
    Public DxLaenge As Single  ' Vektorlaenge in x-Richtung des Grafikbereichs
    Public DyLaenge As Single  ' Vektorlaenge in y-Richtung des Grafikbereichs
    Public DxMitte As Single  ' horizontaler Mittenwert des Grafikbereichs
    Public DyMitte As Single  ' vertikaler Mittenwert des Grafikbereichs
    Public DxLinks As Single  ' x-Vektor des linken Bereichsrandes
    Public DxRechts As Single  ' x-Vektor des rechten Bereichsrandes
    Public DyOben As Single  ' y-Vektor des oberen Bereichsrandes
    Public DyUnten As Single  ' y-Vektor des unteren Bereichsrandes
    Public DyPhiDelta As Single  ' gelb: max. Phasenabweichung
    Public DyPhiMax As Single  ' gelb: max. Phasenwert
    Public DxScale As Double  ' x-Skalierungsfaktor zeichenkompatibel   [Pixel / numerische Einheit]
    Public DPhiScale As Double  ' Phasenskalierungsfaktor              [Pixel / +-PI]
    Public DxZoom As Double  ' Zoomfaktor                 (dimensionslos)
    Public DyScale As Single  ' y-Skalierungsfaktor zeichenkompatibel   [Pixel / numerische Einheit]
    Public DSWRScale As Single  ' Skalierungsfaktor     für das WSV-feld
    Public DSmith_r As Single  ' Radius des Smith-Kreises
    Public DSmith_D As Single  ' Durchmesser des Smith-Kreises

    ' -------------------------------------------------------------
    '   Farbdeklarationen   Form1
    ' -------------------------------------------------------------

#End Region

End Class
