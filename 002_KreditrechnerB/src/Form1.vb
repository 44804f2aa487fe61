<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Erforderlich durch den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level declares a Private field, so this field and every Dim below are visible
    ''' only inside Form1, across all of its partial files. Strings start as Nothing.
    ''' </summary>
    Dim Dateiname As String

    Dim intervz As Integer           'erstmalige Verzinsung in Tagen
    Dim intervt As Integer           'erstmalige Tilgung in Tagen
    Dim zahlart As Integer
    Dim tage As Integer
    Dim grenze As Integer
    Dim z As Integer
    ''' <summary>
    ''' i and j are form fields, not locals. A method called from inside an i or j loop that runs
    ''' its own loop over the same variable moves the caller's counter.
    ''' </summary>
    Dim i As Integer, j As Integer                  'FORNEXT
    ''' <summary>
    ''' Date is a value type, so Datum, Zwidat and Prüfdatum start at Date.MinValue and can
    ''' never be Nothing. An unset date cannot be told apart from that minimum value.
    ''' </summary>
    Dim Datum As Date               'Datum
    Dim Zwidat As Date, Prüfdatum As Date                'Zwischendatum
    Dim Kennung As Integer          'Kennung
    Dim Betrag As Single              'Betrag
    Dim Beschreibung As String      'Tabellentexte
    Dim Abstand As Integer           '1. Spalte der Tilgungen
    Dim abstand2 As Integer
    Dim abstand3 As Integer

    Dim abst As Integer
    Dim anzahl As Integer            'Anzahl der erzeugten Zahlungen
    Dim Einheit As Integer           ' 0 = bis,  1 = nach
    Dim Stufen As Integer            ' Anz. Komb. Kredite +1
    Dim Dynbetrag As Single          'Dynamikbetrag
    Dim Dynprozent As Single         'Dynamik in %
    Dim Maxbetrag As Single          'Maximalbetrag
    Dim Minbetrag As Single          'Minimalbetrag
    ''' <summary>
    ''' This is a Byte used as a flag. Assigning True stores 255, not 1, and any non-zero value
    ''' converts back to True.
    ''' </summary>
    Dim ultimo As Byte              'Monatsende-true oder nicht
    Dim startzeile As Integer  'SpeicherStartzeile für das Löschen einer Zeile durch Reu-Berechnen
    Dim startzeileKopie As Integer '20.3.2019 jeweils akt. Startzeile wird als letzter Index des akt. Segments ins Array geschrieben
    ''' <summary>
    ''' The As Single covers every untyped name before it in the list, so Gutzins1 and Gutzins2 are
    ''' both Single. Guthabenlinie has no As clause and is therefore Object, so any arithmetic on it
    ''' is resolved at run time and compiles only with Option Strict Off.
    ''' </summary>
    Dim Gutzins1, Gutzins2 As Single, Guthabenlinie
    ''' <summary>
    ''' Kreditzins1 and Kreditzins2 are both Single.
    ''' </summary>
    Dim Kreditzins1, Kreditzins2 As Single
    Dim Kreditlinie As Double                                'Kreditlinie in €
    ''' <summary>
    ''' This follows the same Byte rule as ultimo, so a True assigned directly is stored as 255
    ''' rather than 1.
    ''' </summary>
    Dim Limitindex As Byte                                      'soll 0 = keine Kreditlinie  oder 1 = Kreditlinie berechnung sein ?


    Dim rechendatum As Date          'Zwischendatum für Kreditberechnung
    Dim KNr As Integer                         'Anzahl der Kredite
    ''' <summary>
    ''' With no As clause, reply is Object and can hold any type or Nothing.
    ''' </summary>
    Dim reply
    Dim datenok As Boolean
    Dim Tableauart As Integer
    ''' <summary>
    ''' This flag starts False and, as a form field, keeps its value between calls until code resets
    ''' it.
    ''' </summary>
    Dim datenänderung As Boolean
    Dim tb As TextBox                                  'für UNDO-Management
    Dim tk As ComboBox
    Dim tc As CheckBox
    Dim öffnenstart As Boolean
    Dim öffnenOK As Boolean
    Dim Groupname As String
    Dim Knotenindex As Integer
    Dim TabArt As Integer                   '20.3.2019 Wert aus _Tabtype
    ''' <summary>
    ''' In VB.NET the As Double applies to every name before it, so hi1 to hi9 are all Double and
    ''' start at 0. They are form fields, so a called method that writes one of them also changes
    ''' the value its caller sees.
    ''' </summary>
    Dim hi1, hi2, hi3, hi4, hi5, hi6, hi7, hi8, hi9 As Double  'arithm. Hilfsvariablen
    Dim Ko1, Ko2 As Double                                                    ' Konstanten für Bar1 und Bar2
    ''' <summary>
    ''' B1 and B2 are both Double, and so are Ko1 and Ko2 above, because one As clause types the
    ''' whole list.
    ''' </summary>
    Dim B1, B2 As Double
    Dim Abb As Integer
    Dim DeltaletzteRAte As Double
    Dim iterationsende As Boolean
    Dim Anfangsschuld As Double
    ''' <summary>
    ''' dat1 and dat2 are both Date, and like every Date field here they start at Date.MinValue.
    ''' </summary>
    Dim dat1, dat2 As Date
    Dim TAuszSumme As Double
    Dim Rechenart As Integer 'Tags: 0 = Tageszahl; 1= Sollstellung; 2 = Rückzahlung; 3 = Verzinsung; 4 = Tilgung; 5 = Auszahlung
    Dim docname As String


    Dim letzteRateInvDatum As Date
    Dim effzi As Double

End Class
