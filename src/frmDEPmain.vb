' Designer-side partial of the main form that disposes the designer's component container and
' holds an event-bound clsSQLOrders reference.
Imports VB = Microsoft.VisualBasic
Imports VB_Utilities.clsUtilities
Imports System.Threading
Imports VB_Utilities.clsUtilities.dbCmds
Imports VB_Utilities
Imports System.Data.SqlClient
Imports Chilkat

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose (disposing True) and only when
            ' the designer created them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still released if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' WithEvents lets Handles clauses receive this object's events once an instance is assigned.
    ''' </summary>
    Dim WithEvents mobjSQLOrders As clsSQLOrders

End Class
