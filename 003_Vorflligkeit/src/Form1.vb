Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim Prüfdatum As Date

    ''' <summary>
    ''' These are the accepted date patterns. A single d or M matches one or two digits, while dd
    ''' and MM need exactly two. So "ddMMyy" needs exactly six digits with no separators, and
    ''' "d.M.yy" takes both "1.2.24" and "01.02.24". Two-digit years get their century from the
    ''' calendar's TwoDigitYearMax setting.
    ''' </summary>
    Private zulässig() As String = {"ddMMyyyy", "ddMMyy", "dd.MM.yy", "dd.MM.yyyy", "d.M.yyyy", "d.M.yy", "dd.M.yyyy", "dd.M.yy", "d.MM.yyyy", "d.MM.yy"}
    Private Dateiname As String 'speichert Enddateinamen für standardmäßiges Speichern
    Private intervz, intervt As Integer
    Private zahlart As Integer
    Private tage As Integer
    Private grenze As Integer
    ''' <summary>
    ''' These counters are fields shared by every method of the form. A method that loops over i and
    ''' calls another method that also uses i has its counter changed underneath it.
    ''' </summary>
    Private z, i, j As Integer

    Private Datum As Date
    Private Zwidat As Date
    Private Kennung As Integer
    ''' <summary>
    ''' Single keeps only about seven significant digits, so 12345678.91 is stored as 12345679.
    ''' Amounts in the millions lose their cents here and in the other Single fields, and mixing
    ''' them with the Double fields keeps that rounding.
    ''' </summary>
    Private Betrag As Single
    Private Beschreibung As String

    'Variablen zu Periodenabständen, Anzahl und Einheit der rate
    Private Abstand, abstand2, abstand3 As Integer 'Abstand zw. den Raten/Zinsen bzw. Gebühr in tagen
    Private abst As Integer
    Private anzahl As Integer ' Anzahl in Einheiten: Tage, Monate oder Jahre
    Private Einheit As Integer 'Einheit: 0 = Tage, 1 = Monate, 2 = Jahre
    Private Stufen As Integer 'Anzahl der verändernden Stufen der Zinsen
    Private Dynbetrag As Single 'Dynamisierungsbetrag
    Private Dynprozent As Single 'Dynamisierungsprozentsatz
    Private Maxbetrag, Minbetrag As Single
    Private enddatum As String = ""


    ''' <summary>
    ''' Byte holds 0 to 255, and assigning a value outside that raises an OverflowException. The
    ''' same holds for Limitindex and pdf_Tabelle.
    ''' </summary>
    Private ultimo As Byte


    Private startzeile As Integer
    Private startzeileKopie As Integer
    Private Gutzins1, Gutzins2 As Single
    ''' <summary>
    ''' This is declared without As, so the type is Object and every use is late bound. The same
    ''' holds for Test.
    ''' </summary>
    Private Guthabenlinie
    Private Kreditzins1, Kreditzins2 As Single
    Private Kreditlinie As Double
    Private Limitindex As Byte
    Private rechendatum As Date
    Private vendwert As Double
    Private Test
    Private datenok As Boolean
    Private Tableauart As Integer 'Barwerttableau, Emissionstableau etc.


    Private wertalt, comboindexalt, checkindexalt As Object 'Werte oder Beschreibungen vor Ihrer Änderung
    Private datenänderung As Boolean 'bei Änderung der Daten ist dieser Wert true
    Private tb As TextBox
    Private tk As ComboBox 'Steuerelemente, die abgefragt werden 
    Private tc As CheckBox
    Private öffnenstart As Boolean
    Private öffnenOK As Boolean

    Private Groupname As String
    Private Knotenindex As Integer
    Private TabArt As Integer '1-Ergebnis, 2=Tableau, 3 = Steuern-Steuertableau
    Private hi1, hi2, hi3, hi4, hi5, hi6, hi7, hi8, hi9 As Double
    Private Ko1, Ko2 As Double
    Private B1, B2 As Double
    Private Abb As Integer ' Variable zum Abbrechen bei Differenzbetrag der Barwerte < 0.5

    Private DeltaletzteRAte As Double
    Private iterationsende As Boolean
    Private Anfangsschuld As Double
    Private dat1, dat2 As Date
    Private TAuszSumme As Double
    Private GesRechnen As Boolean = False
    Private Rechenart As Integer

    Private docname As String

    ''' <summary>
    ''' These three grids are built when the form is constructed, not by the designer. They are not
    ''' declared WithEvents, so Handles clauses cannot bind their events; AddHandler is needed
    ''' instead.
    ''' </summary>
    Dim fgR As New C1FlexGrid 'Rueckluesse2
    Dim fgKZ As New C1FlexGrid
    Dim fgeffzins As New C1FlexGrid
    Dim letzteRateInvDatum As Date
    Dim effzi As Double
    Dim Barwert As Double
    Dim BWzi As Double
    Dim Steuerersparnis As Double
    Dim datenänderungAussetzen As Boolean = False
    Dim Ablösungsbetrag As Double
    Dim abzinsraten As Double
    Dim Risikoersparnis As Double
    Dim reschuld As Double
    Dim Disagioerstattung As Double
    Dim Laufzeitanpassen As Boolean = False

    Dim pdf_Tabelle As Byte 'Nur zum Testen!!

    ''' <summary>
    ''' Field initializers run inside Sub New, before InitializeComponent. So appdatapath must
    ''' already yield its final folder when the form is created, and a later change to it does not
    ''' reach this path.
    ''' </summary>
    Dim CPath As String = appdatapath & "\PEX_Renditen_ab_1987.xls"

    ''' <summary>
    ''' DesignerGenerated makes the compiler warn when a constructor leaves out InitializeComponent.
    ''' Every designer control below is Nothing until that call has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Components are released only when called through Dispose(True). On the finalizer path
        ' other managed objects may already be finalized and are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form has to run in both paths, since it releases the window handle and the
        ' child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

End Class
