Imports System.ComponentModel
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Klassen"

#End Region

#Region "Felder"
    ' Ich erstelle ein Feld mit Strings, die sagen, welche Datumsformate der Konverter akzeptiert.
    Dim zulässig As String() = {"ddMMyyyy", "ddMMyy", "dd.MM.yy", "dd.MM.yyyy",
                                "d.M.yyyy", "d.M.yy", "dd.M.yyyy",
                                "dd.M.yy", "d.MM.yyyy", "d.MM.yy"}

    ''' <summary> Dieses Feld bewahrt das Datum der letzten Rückzahlung. </summary>
    Dim enddatum As String = ""

    ''' <summary> Dieses Feld hält fest, ob das Gesamtprojekt berechnet worden ist. </summary>
    Dim GesRechnen As Boolean = False

    ''' <summary> Auf diesem Grid, werden alle Sachen angezeigt, die die Rückzahlungen betreffen. </summary>
    Dim fgR As New C1FlexGrid
    ''' <summary> Auf diesem Grid, werden alle Sachen angezeigt, die das KZ betreffen. </summary>
    Dim fgKZ As New C1FlexGrid
    ''' <summary> Auf diesem Grid, wird der E-Zins angezeigt. </summary>
    Dim fgeffzins As New C1FlexGrid
    ''' <summary> Auf diesem Grid, wird das Formular für die Cashflows angezeigt. </summary>
    Dim fgefftableau As New C1FlexGrid
    ''' <summary> Auf diesem Grid, wird das Formular für Barwertberechnungen angezeigt. </summary>
    Dim fgBarwerttableau As New C1FlexGrid

    Dim datenänderungAussetzen As Boolean = False

#End Region

    ''' <summary>
    ''' Field initializers, including the five grids, run before this body, so they already exist
    ''' when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Verwendete Ressourcen bereinigen.
    ''' </summary>
    ''' <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' components stays Nothing when the designer added no components, so the check avoids a
        ' NullReferenceException. Managed objects are released only when disposing is True,
        ' because in the finalizer path they may already be finalized.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths so the Form releases its window handle and
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
