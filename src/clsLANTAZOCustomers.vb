' Tracks the customer list's housekeeping state: a last error, a message and a running text log
' built by AddToLog. Construction clears the log, logs itself and bumps the shared instance
' counter in objSettings. Cleanup releases the cached filtered rows and logs how many there were.
' intCount reads the count from the shared database object, not from this instance.
Option Explicit On
Imports System.Data.SQLite

Public Class clsLANTAZOCustomers
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' A field initializer, so the path is read from objSettings when the instance is created,
    ''' before the constructor body runs.
    ''' </summary>
    Private mstrCustsPathFile As String = objSettings.strCustomerPathFile
    
    Private mdrFilteredRows() As DataRow
    Public Property strError As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property strLog As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Each message becomes one line ending in CR-LF, so the log reads top to bottom in call order.
    ''' </summary>
    Private Sub AddToLog(pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#Region "Customer Routines"
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOCustomers : New.")
            ' Counts constructions across the program; nothing shown here decrements it.
            objSettings.intCustInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOCustomers : Cleanup")
            ' Logs the row count before releasing the array, so the log shows how much was held.
            If mdrFilteredRows IsNot Nothing Then
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count)
                mdrFilteredRows = Nothing
            End If
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' If the database object cannot supply the count, this returns 0 and records the error rather
    ''' than throwing.
    ''' </summary>
    ReadOnly Property intCount As Integer
        Get
            Try
                intCount = objSettings.objDatabase.intCustCount
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
#End Region

End Class
