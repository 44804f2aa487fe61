Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Module ExcelExport1
	Public Sub Excel_Export(ByRef fg As C1FlexGrid, ByVal Speicherort As String, ByVal Querformat As Boolean)
		Dim book As New C1XLBook

		Dim Fehler As Boolean
		Dim i As Integer = 0

		' The header is saved as a normal row; Fixed is reset to 1 afterwards, not to its earlier
		' value.
		fg.Rows.Fixed = 0
		Do
			Try
				Fehler = False
				fg.SaveExcel(Speicherort & ".xls", C1.Win.C1FlexGrid.FileFlags.SaveMergedRanges)
			Catch
				'30.08.2008
				' Only a file already there (e.g. open in Excel) is retried under a new name; any
				' other failure ends the export with the header row fixed again.
				If Not IO.File.Exists(Speicherort & ".xls") Then fg.Rows.Fixed = 1 : Throw
				Fehler = True
				i += 1
				' On failure retries as Excel_Speicherort_1, _2 and so on, built from the global,
				' not the passed path.
				Speicherort = Excel_Speicherort & "_" & i
			End Try
		Loop While Fehler

		book.Load(Speicherort & ".xls")

		With book.Sheets(0)
			.Rows.Frozen = 1
			With .PrintSettings
				If Querformat = True Then
					.Landscape = True
				Else
					.Landscape = False
				End If
				.MarginTop = 1
				.MarginBottom = 1.2
				.Header = Kopfzeile
				.Footer = Fußzeile
				.MarginHeader = 0.3
				.MarginFooter = 0.3
			End With
		End With

		book.Save(Speicherort & ".xls")
		fg.Rows.Fixed = 1
		Process.Start(Speicherort & ".xls")

	End Sub
End Module
