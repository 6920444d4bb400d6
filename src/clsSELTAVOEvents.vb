' Writes application entries to the Windows event log under the fixed source name in mstrEventLog,
' which objEventLog assigns when it is read with an empty source. It also keeps an in-memory trace
' in strLog and the last caught error in strError, so methods report failure through return values
' and that text instead of throwing.
Imports System.Diagnostics

Public Class clsSELTAVOEvents

    ''' <summary>
    ''' Message and detail are only stored for callers; no method here reads them.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Source name for every entry, unless the log's Source was already set.
    ''' </summary>
    Private mstrEventLog As String = "DACExpress"

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            strMessageDetail = mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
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
    ''' The untyped parameter is joined with &amp;, then a newline, so the trace grows one line per
    ''' call until ClearLog.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Sub New()
        Try
            ' Reset first so the trace holds only this instance's construction steps; errors here
            ' go into the trace, not strError.
            Call ClearLog()
            Call AddToLog("clsSELTAVOEvents : New.")
            ' Counts constructed instances on objSettings; this class only increments it.
            objSettings.intEventLogInstance += 1
            If (mobjEventLog Is Nothing) Then
                Call AddToLog("...create new mobjEventLog.")
                mobjEventLog = New EventLog
            End If
        Catch ex As Exception
            Call AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public ReadOnly Property strEventLog() As String
        Get
            strEventLog = mstrEventLog
        End Get
    End Property

    Private mobjEventLog As New EventLog
    Public ReadOnly Property objEventLog() As EventLog
        Get
            If (mobjEventLog Is Nothing) Then
                mobjEventLog = New EventLog
            End If
            ' Source is filled lazily and only when empty, so a source already set on this object
            ' is kept.
            If (mobjEventLog.Source.Length = 0) Then
                mobjEventLog.Source = mstrEventLog
            End If
            objEventLog = mobjEventLog
        End Get
    End Property

    ''' <summary>
    ''' Defaults to True; when False, both WriteToLog overloads skip writing but still return True.
    ''' </summary>
    Private mblnWriteToLog As Boolean = True
    Public Property blnWriteToLog() As Boolean
        Get
            blnWriteToLog = mblnWriteToLog
        End Get
        Set(ByVal value As Boolean)
            mblnWriteToLog = value
        End Set
    End Property

    ''' <summary>
    ''' Writes with the caller's entry type; returns False only when WriteEntry throws, leaving its
    ''' message in strError.
    ''' </summary>
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String, ByVal pintType As EventLogEntryType) As Boolean
        Try
            If mblnWriteToLog = True Then
                Call objEventLog.WriteEntry(pstrMessage, pintType, pintEventID)
            End If
            WriteToLog = True
        Catch ex As Exception
            mstrError = ex.Message
            WriteToLog = False
        End Try
    End Function
    ''' <summary>
    ''' Derives the entry type from the ID: inteDEWarning gives Warning, inteDEError gives Error,
    ''' any other ID gives Information. The ID is also the event ID, so an ID equal to inteDEError
    ''' is logged as an Error with that same number.
    ''' </summary>
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String) As Boolean
        Try
            If mblnWriteToLog = True Then
                If pintEventID = genuEventLog.inteDEWarning Then
                    Call objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Warning, pintEventID)
                Else
                    If pintEventID = genuEventLog.inteDEError Then
                        Call objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Error, pintEventID)
                    Else
                        Call objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Information, pintEventID)
                    End If
                End If
            End If
            WriteToLog = True
        Catch ex As Exception
            mstrError = ex.Message
            WriteToLog = False
        End Try
    End Function

End Class
