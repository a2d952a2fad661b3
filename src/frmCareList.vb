' Declares the designer-managed side of a partial WinForms form class built on DotNetBar's
' OfficeForm. The Dispose override frees the designer's component container before handing off to
' the base form. The control fields use WithEvents, so event handlers elsewhere in the class can
' bind to them through Handles clauses. The controls include two date inputs, combo boxes, check
' boxes, a four-tab SuperTabControl, a FarPoint Spread grid with two sheets, a progress bar and a
' context menu. Six private String fields at the end hold state that all members of the class can
' share.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports DevComponents.DotNetBar
Imports pelnodexVarSetup.modVariable
Imports pelnodexModCommon.modFunction
Imports pelnodexModComSpread.modSpreadSetText
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.modMessageText
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs if disposing the component container
        ' throws, so the form's own resources are released either way.
        Try
            ' Components are disposed only on an explicit Dispose call (disposing True), not from
            ' a finalizer. The check is also skipped when no container was ever created and
            ' components is still Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on every path, so the OfficeForm base always gets its chance to clean up.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves every Handles-bound
    ''' handler from the old instance to the new one.
    ''' </summary>
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents HapCheckBox As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cmbPrint As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents pnlCare As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblSuname As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtChart As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents optIb As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents optWe As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnStart As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrintSet As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrint As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents dtpEymd As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents dtpSymd As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents cmbSaup As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents sTabCare As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stiAuth1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel4 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stiAuth4 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel3 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stiAuth3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel2 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stiAuth2 As DevComponents.DotNetBar.SuperTabItem
    ''' <summary>
    ''' A single FpSpread hosts both SheetView fields declared below it.
    ''' </summary>
    Friend WithEvents sprCareList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprCareList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents sprCareList_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents proBar As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' The ContextMenuBar owns the ButtonItem menu entries that follow.
    ''' </summary>
    Friend WithEvents MenuBar As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents mnuCareAuth1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuAuthCancel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCareAuth2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCancelAuth As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCareAuth3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuReAuth As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelEx3 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents optProcess As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents optUnProcess As DevComponents.DotNetBar.Controls.CheckBoxX

    ''' <summary>
    ''' These String fields start as Nothing until code assigns them, so any read before assignment
    ''' must handle Nothing.
    ''' </summary>
    Private nhicYn As String
    Private sURL As String
    Private clientInfo As String
    Private clientJumin As String
    Private nhicID As String
    Private nhicPassWD As String

End Class
