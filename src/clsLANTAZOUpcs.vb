' Wraps scan loading for callers: the loading and the count live in objSettings.objDatabase, and
' this class turns their failures into a False result with the message in strError, while keeping
' its own text log. Each construction adds one to objSettings.intUPCInstance.
Option Explicit On

Imports System.Data.SQLite

Public Class clsLANTAZOUpcs

#Region " Declarations "

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

    ''' <summary>
    ''' Field initialisers run before the constructor body, so objSettings must already be set when
    ''' this class is created; otherwise the exception escapes New instead of reaching its Catch.
    ''' </summary>
    Private mstrScansPathFile As String = objSettings.strScanPathFile 'This is the full path file to the D/O scans

    Private mdrFilteredRows() As DataRow

#End Region

#Region " Communication Properties "

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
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
    ''' Accepts any object and appends its text plus a newline, so the log keeps growing until
    ''' ClearLog empties it.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

#Region " Constructor/destructor "

    Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOUpcs : New.")

            objSettings.intUPCInstance += 1

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOUpcs : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

#End Region

#Region " D/O Scans functions "

    Public Function LoadScansFromDB() As Boolean

        Try

            ' The database's False result is turned into an exception so that one Catch records
            ' its message.
            If objSettings.objDatabase.LoadScansFromDB = False Then Throw New Exception(objSettings.objDatabase.strError)
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public ReadOnly Property intCount() As Int32
        Get
            ' A failure also yields 0, so check strError to tell an error from an empty scan set.
            Try
                Return objSettings.objDatabase.intScanCount
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

#End Region

End Class
