' Declares grid and Excel workbook fields of the partial Form1 class as WithEvents, so
' Handles-clause event handlers can attach to them. Option Strict Off allows implicit narrowing
' conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Pdf
Imports System.math
Imports System.Drawing.Drawing2D






Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "grids"

    ''' <summary>
    ''' Each WithEvents field is Nothing until a control is assigned, and Handles-clause handlers
    ''' are wired only at that assignment.
    ''' </summary>
    Private WithEvents fgV As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' C1XLBook holds an Excel workbook in memory.
    ''' </summary>
    Private WithEvents Book As C1.C1Excel.C1XLBook

    Private WithEvents fgWZins As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgDis As C1.Win.C1FlexGrid.C1FlexGrid

    Private WithEvents fgRAP As C1.Win.C1FlexGrid.C1FlexGrid

    Private WithEvents fgEfftableau As C1.Win.C1FlexGrid.C1FlexGrid

    Private WithEvents fgBarwerttableau As C1.Win.C1FlexGrid.C1FlexGrid


    Private WithEvents fgS As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgSteu As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgSt As C1.Win.C1FlexGrid.C1FlexGrid


#End Region


End Class
