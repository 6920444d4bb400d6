' Carries one file's listing details taken from a DataRow: name, created and modified times as
' text, and a line count. Fill loads them and must run before the read-only properties mean
' anything; blnIsCurrent then parses the modified text and compares its calendar day with today.
Imports System.Data

Public Class clsSELTAVOFile

#Region "Properties"

    Private mstrFilename As String = strNull 'Text data as String
    Private mstrCreated As String = strNull 'Text data as String
    Private mstrModified As String = strNull 'Text data as String
    Private mintLines As Integer = 0
#End Region

    Private mstrError As String = ""
    Private mstrPathFile As String = ""
    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property
    Public ReadOnly Property strFilename() As String
        Get
            strFilename = mstrFilename
        End Get
    End Property

    Public ReadOnly Property strCreated() As String
        Get
            strCreated = mstrCreated
        End Get
    End Property

    Public ReadOnly Property strModified() As String
        Get
            strModified = mstrModified
        End Get
    End Property

    Public ReadOnly Property intLines() As String
        Get
            intLines = mintLines
        End Get
    End Property

    Public ReadOnly Property blnIsCurrent() As Boolean
        Get
            Dim datModified As Date
            ' CDate parses with current culture settings and throws on text it cannot read;
            ' nothing here catches that.
            datModified = CDate(strModified)
            'Compare only last modified DATE with today's date
            If datModified.Date = Today.Date Then
                blnIsCurrent = True
            Else
                blnIsCurrent = False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads columns by position: 0 name, 1 created, 2 modified, 3 line count. A failing conversion
    ''' is caught, but fields assigned before it keep their new values.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrFilename = pdr(0)
            mstrCreated = pdr(1)
            mstrModified = pdr(2)
            mintLines = pdr(3)
            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

End Class
