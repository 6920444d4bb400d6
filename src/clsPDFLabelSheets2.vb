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

    Private mstrError As String = ""
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property

    '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
    Public Function ClearLog() As Boolean
        '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
        'DESCRIPTION:   This procedure clears the Log
        'PARAMETERS:    None
        'RETURNS:       True - successful, false otherwise
        '   ___________________________________________________

        Try
            ' Only the log is emptied. strError and strMessage keep their values.
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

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
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub


End Class
