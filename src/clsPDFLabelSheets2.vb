Option Strict Off

Imports System
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.ComponentModel
Imports C1.C1Pdf

''' <summary>
''' Holds the error, message and log text for label sheet work, and inherits its database access
''' from clsSQLDatabase.
''' </summary>
Public Class clsPDFLabelSheets2
    Inherits clsSQLDatabase

    '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
    Private Sub AddToLog(ByVal pstrMessage)
        '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
        'DESCRIPTION:   This procedure adds a message to the Log
        'PARAMETERS:    pstrMessage - the message to add
        'RETURNS:       Nothing
        '   ___________________________________________________
        Try
            ' Each message becomes one line of the log. The parameter has no declared type, so
            ' any value is joined in as text. A failure here is kept in strError instead of
            ' being raised.
            strLog += pstrMessage & vbNewLine
        Catch ex As Exception
            strError = ex.Message
        End Try

    End Sub


End Class
