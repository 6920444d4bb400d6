' Holds an ordered list of clsPDFDataItem2 entries in a VB Collection, plus a page counter.
' Entries are fetched by 1-based position or by their intIndex value. The constructor creates the
' collection, so it must run before any list method. List failures are caught, not thrown, and
' each such method returns a fallback value.
Option Strict Off
Option Explicit On

Public Class clsPDFData2

    Private mcol As Collection
    Private mblnError As Boolean
    Private mstrError As String
    ''' <summary>
    ''' Starts at 1 in the constructor, so a new object already counts one page.
    ''' </summary>
    Private mintPages As Integer
    Public ReadOnly Property intPages() As Integer
        Get
            intPages = mintPages
        End Get
    End Property

    ''' <summary>
    ''' Increments and returns the new page count, so the first call returns 2; returns 0 if an
    ''' exception occurs.
    ''' </summary>
    Public Function NewPage() As Integer
        Try
            mintPages = mintPages + 1
            NewPage = mintPages
        Catch ex As Exception
            mstrError = ex.Message
            NewPage = 0
        End Try
    End Function


    ''' <summary>
    ''' Appends to the end and returns pobj even when the add failed, so a failure shows only in the
    ''' error fields.
    ''' </summary>
    Public Function Add(ByVal pobj As clsPDFDataItem2) As clsPDFDataItem2

        Try
            mcol.Add(pobj)
            Add = pobj
        Catch ex As Exception
            ' The first failure sets the flag and message; later ones append, e.g. an Item failure
            ' then a Remove failure gives "Item-<msg>::Remove-<msg>".
            If mblnError = True Then
                mstrError = mstrError & "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Add = pobj
        End Try
    End Function

    Public Function Count() As Long
        Count = mcol.Count()
    End Function

    ''' <summary>
    ''' Removes by 1-based position, shifting later entries down one; an out-of-range index returns
    ''' False.
    ''' </summary>
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            mcol.Remove(pintIndex)
            Remove = True
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Remove = False
        End Try
    End Function

    ''' <summary>
    ''' On failure, such as an index outside 1 to Count, returns a new default item instead of
    ''' Nothing.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsPDFDataItem2

        Try
            Item = mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Item-" & ex.Message
            Else
                mblnError = True
                mstrError = "Item-" & ex.Message
            End If
            Item = New clsPDFDataItem2
        End Try
    End Function


    ''' <summary>
    ''' Matches on intIndex, not position; with duplicate intIndex values the first one in the list
    ''' wins.
    ''' </summary>
    Public Function getObject(ByVal pintIndex As Integer) As clsPDFDataItem2

        Try

            For Each obj As clsPDFDataItem2 In mcol
                If obj.intIndex = pintIndex Then
                    getObject = obj
                    GoTo getObjectExit
                End If
            Next obj
            ' The fallback item has intIndex 1, so callers cannot tell it from a real entry
            ' numbered 1 by intIndex alone.
            getObject = New clsPDFDataItem2

getObjectExit:
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            getObject = New clsPDFDataItem2
        End Try
    End Function


    Public Sub New()

        mblnError = False
        mstrError = ""

        mintPages = 1

        mcol = New Collection

    End Sub

End Class
