' Designer-generated half of an order-editing Windows Form. It supplies the disposal override, the
' tab pages, grids, buttons, combo boxes and labels the form uses, and the form-wide state that
' its event handlers share. Several string fields are filled from the global settings object when
' the form is constructed, so those settings must exist before the form is created. Loading flags,
' the current filter, the selected grid cell and header/length pairs are kept as instance fields
' so each handler sees the same values.
Imports AxWMPLib
Imports System.Media
Imports C1.C1Pdf
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form disposal still runs even if releasing the component
        ' container throws.
        Try
            ' Owned components are released only on an explicit Dispose call (disposing True), and
            ' only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses, and the
    ''' bindings move with the field whenever a different control is assigned.
    ''' </summary>
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents btnDORefresh As System.Windows.Forms.Button
    Friend WithEvents dgDO As System.Windows.Forms.DataGridView
    Friend WithEvents EditAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHotList As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents btnHistory As System.Windows.Forms.Button
    Friend WithEvents grpHistory As System.Windows.Forms.GroupBox
    Friend WithEvents btnShowPH As System.Windows.Forms.Button
    Friend WithEvents btnShowAll As System.Windows.Forms.Button
    Friend WithEvents btnShowCat As System.Windows.Forms.Button
    Friend WithEvents btnShowPC As System.Windows.Forms.Button
    Friend WithEvents btnShowSC As System.Windows.Forms.Button
    Friend WithEvents lblHistoryFilter As System.Windows.Forms.Label
    Friend WithEvents cboCategories As System.Windows.Forms.ComboBox
    Friend WithEvents lblPHcnt As System.Windows.Forms.Label
    Friend WithEvents lblPCCnt As System.Windows.Forms.Label
    Friend WithEvents lblSCCnt As System.Windows.Forms.Label
    Friend WithEvents lblCatCnt As System.Windows.Forms.Label
    Friend WithEvents btnProductSearch As System.Windows.Forms.Button
    Friend WithEvents btnCustHistory As System.Windows.Forms.Button
    Friend WithEvents btnPHPink As System.Windows.Forms.Button
    Friend WithEvents btnPHGray As System.Windows.Forms.Button
    Friend WithEvents btnPHPurple As System.Windows.Forms.Button
    Friend WithEvents btnPHOrange As System.Windows.Forms.Button
    Friend WithEvents btnPHGreen As System.Windows.Forms.Button
    Friend WithEvents btnPHBlue As System.Windows.Forms.Button
    Friend WithEvents btnPHTan As System.Windows.Forms.Button
    Friend WithEvents btnPHWhite As System.Windows.Forms.Button
    Friend WithEvents btnPHYellow As System.Windows.Forms.Button
    Friend WithEvents lblRtlPakDesc As Label
    Friend WithEvents grpCompanyEmail As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompanyEmail As System.Windows.Forms.Label
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Friend WithEvents grpInfobate As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfobateLink As System.Windows.Forms.Label
    Friend WithEvents btnInfobate As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents chkExportOrder As System.Windows.Forms.CheckBox
    Friend WithEvents btnLineDel As System.Windows.Forms.Button
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents chkSortByNum As System.Windows.Forms.CheckBox
    Friend WithEvents cboPrintFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboSortLinesBy As System.Windows.Forms.ComboBox
    Friend WithEvents chkSortDesc As System.Windows.Forms.CheckBox
    Friend WithEvents btnVoids As System.Windows.Forms.Button
    Friend WithEvents btnLabels As System.Windows.Forms.Button
    Friend WithEvents chkUseNewCustHist As System.Windows.Forms.CheckBox

#Region " Local Variables "

    ''' <summary>
    ''' Error and message text start empty, so a check for an empty string means nothing has been
    ''' recorded yet.
    ''' </summary>
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    Dim mstrOrdNum As String = ""

    ''' <summary>
    ''' Public, so code outside the form can read or replace the item object.
    ''' </summary>
    Public mobjItem2 As clsSQLItem

    Dim mclsBarCodes As clsSELTAVOBarcodes

    ''' <summary>
    ''' Starts True, so change handlers that fire while controls are being filled can tell the form
    ''' is still loading and skip their database writes.
    ''' </summary>
    Public mblnLoading As Boolean = True 'used to keep screen from writing to database itself until doing the load.
    Dim mblnAlreadyLoaded As Boolean = False 'used to keep from writing to database on data load (already loaded?)
    Dim frm10Key As frmLANTAZO10keyLg
    Public str10KeyResult As String = ""

    Dim frmCustSearch As frmLANTAZOCustSearch
    Dim frmItemSearch2 As frmLANTAZOItemSearch2
    Dim frmDeviceHistory As frmLANTAZODeviceHistory
    Dim frmCustHistory As frmLANTAZOCustHistory
    Dim frmCustHistory2 As frmLANTAZOCustHistory2
    Dim frmProductSearch As frmLANTAZOProductSearch
    Dim frmHotList As frmLANTAZOHotList
    Dim frmVoidsReport As frmLANTAZOVoidsReport

    Dim strCompanySite As String = "http://" & modLANTAZOGlobals.objSettings.strCompanySite
    Dim strCompanyEmail As String = modLANTAZOGlobals.objSettings.strCompanyEmail
    Dim strDCSite As String = modLANTAZOGlobals.objSettings.strDCSite
    ''' <summary>
    ''' Prefixed with "User: " so the value can be shown as label text without further formatting.
    ''' </summary>
    Dim strDCUser As String = "User: " & modLANTAZOGlobals.objSettings.strDCUser
    Dim strInfobateLink As String = "http://" & modLANTAZOGlobals.objSettings.strInfobateSite

    ''' <summary>
    ''' Holds the previous customer number and starts empty, so comparing it with the current
    ''' customer shows whether the customer has changed.
    ''' </summary>
    Dim mstrPrevCustNum As String = ""
    ''' <summary>
    ''' Header text and length are stored in pairs: Route uses 6, while PO and Message both use 22.
    ''' </summary>
    Dim mstrRouteHeader As String = "Route"
    Dim mintRouteLength As Integer = 6
    Dim mstrPOHeader As String = "PO"
    Dim mintPOLength As Integer = 22
    Dim mstrMsgHeader As String = "Message"
    Dim mintMsgLength As Integer = 22

    ''' <summary>
    ''' Public, so other forms can set the numeric filter and its text before this form uses them.
    ''' </summary>
    Public mintFilterBy As Integer = 0
    Public mstrFilterBy As String = ""

    Dim mstrSelItemNo As String = ""
    Dim mstrSelUnit As String = ""
    ''' <summary>
    ''' A row and column of -1 lie outside every valid grid index, so they mark that no item cell is
    ''' selected yet.
    ''' </summary>
    Dim mintSelItemRow As Integer = -1
    Dim mintSelItemCol As Integer = -1
    Dim mblnAlreadyInGrid As Boolean = False

    ''' <summary>
    ''' Also uses -1 to mean no item index has been chosen.
    ''' </summary>
    Dim mintItemIndex As Integer = -1

    Dim mblnFirstMessage As Boolean = False

    ''' <summary>
    ''' Starts as "LineNum", so the first comparison against a previous column name already has a
    ''' concrete column to compare with.
    ''' </summary>
    Dim mstrPrevColName As String = "LineNum"

#End Region

End Class
