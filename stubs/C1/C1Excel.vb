' Stand-in for the third-party Excel file class C1XLBook (namespace C1.C1Excel), written for this
' project from what its callers in 002 and 003 use. It hands the work on to NPOI's .xls workbook.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.C1Excel

    ''' <summary>An .xls workbook: Load it, change the sheets' frozen rows and page setup, Save it.</summary>
    Public Class C1XLBook
        Private ReadOnly _sheets As New XLSheetCollection()
        Private _book As HSSFWorkbook

        ''' <summary>A new book has one empty sheet.</summary>
        Public Sub New()
            Open(New HSSFWorkbook())
            _book.CreateSheet("Sheet1")
            _sheets.List.Add(New XLSheet(_book.GetSheetAt(0)))
        End Sub

        Public ReadOnly Property Sheets() As XLSheetCollection
            Get
                Return _sheets
            End Get
        End Property

        Public Sub Load(ByVal fileName As String)
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Open(New HSSFWorkbook(fs))
            End Using
            For i As Integer = 0 To _book.NumberOfSheets - 1
                _sheets.List.Add(New XLSheet(_book.GetSheetAt(i)))
            Next
        End Sub

        Public Sub Save(ByVal fileName As String)
            For Each sh As XLSheet In _sheets.List
                sh.Apply()
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                _book.Write(fs)
            End Using
        End Sub

        Private Sub Open(ByVal book As HSSFWorkbook)
            If _book IsNot Nothing Then _book.Close()
            _book = book
            _sheets.List.Clear()
        End Sub
    End Class

    Public Class XLSheetCollection
        Friend ReadOnly List As New List(Of XLSheet)

        Default Public ReadOnly Property Item(ByVal index As Integer) As XLSheet
            Get
                Return List(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    ''' <summary>A sheet; its settings are read on Load and written back on Save.</summary>
    Public Class XLSheet
        Public ReadOnly Rows As New XLRowCollection()
        Public ReadOnly PrintSettings As New XLPrintSettings()
        Private ReadOnly _sheet As ISheet

        Friend Sub New(ByVal sheet As ISheet)
            _sheet = sheet
            Dim pane As NPOI.SS.Util.PaneInformation = sheet.PaneInformation
            If pane IsNot Nothing AndAlso pane.IsFreezePane() Then Rows.Frozen = pane.HorizontalSplitPosition
            With PrintSettings
                .Landscape = sheet.PrintSetup.Landscape
                .MarginTop = sheet.GetMargin(MarginType.TopMargin)
                .MarginBottom = sheet.GetMargin(MarginType.BottomMargin)
                .MarginHeader = sheet.GetMargin(MarginType.HeaderMargin)
                .MarginFooter = sheet.GetMargin(MarginType.FooterMargin)
                .Header = CodeText(sheet.Header)
                .Footer = CodeText(sheet.Footer)
            End With
        End Sub

        Friend Sub Apply()
            If Rows.Frozen > 0 Then
                _sheet.CreateFreezePane(0, Rows.Frozen)
            Else
                _sheet.CreateFreezePane(0, 0)
            End If
            With PrintSettings
                _sheet.PrintSetup.Landscape = .Landscape
                _sheet.SetMargin(MarginType.TopMargin, .MarginTop)
                _sheet.SetMargin(MarginType.BottomMargin, .MarginBottom)
                _sheet.SetMargin(MarginType.HeaderMargin, .MarginHeader)
                _sheet.SetMargin(MarginType.FooterMargin, .MarginFooter)
                SetCodeText(_sheet.Header, .Header)
                SetCodeText(_sheet.Footer, .Footer)
            End With
        End Sub

        ''' <summary>Splits Excel's header code text at &amp;L, &amp;C and &amp;R into the three sections
        ''' (text before any of them is the centre section, as in Excel); other codes stay as they are.</summary>
        Private Shared Sub SetCodeText(ByVal hf As IHeaderFooter, ByVal text As String)
            Dim parts As String() = {"", "", ""}
            Dim part As Integer = 1
            Dim i As Integer = 0
            text = If(text, "")
            While i < text.Length
                If text(i) = "&"c AndAlso i + 1 < text.Length Then
                    Dim k As Integer = "LCR".IndexOf(text(i + 1))
                    If k >= 0 Then
                        part = k
                    Else
                        parts(part) &= text.Substring(i, 2)
                    End If
                    i += 2
                Else
                    parts(part) &= text(i)
                    i += 1
                End If
            End While
            hf.Left = parts(0)
            hf.Center = parts(1)
            hf.Right = parts(2)
        End Sub

        Private Shared Function CodeText(ByVal hf As IHeaderFooter) As String
            Dim s As String = ""
            If hf.Left <> "" Then s &= "&L" & hf.Left
            If hf.Center <> "" Then s &= "&C" & hf.Center
            If hf.Right <> "" Then s &= "&R" & hf.Right
            Return s
        End Function
    End Class

    Public Class XLRowCollection
        ''' <summary>Number of rows frozen at the top.</summary>
        Public Frozen As Integer
    End Class

    ''' <summary>Page setup; margins in inches, Header/Footer in Excel's &amp; codes.</summary>
    Public Class XLPrintSettings
        Public Landscape As Boolean
        Public MarginTop As Double
        Public MarginBottom As Double
        Public MarginHeader As Double
        Public MarginFooter As Double
        Public Header As String = ""
        Public Footer As String = ""
    End Class

End Namespace
