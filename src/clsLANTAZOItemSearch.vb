''' <summary>
''' Builds an item table on demand. Each read of the default dtHistory property stores the filter,
''' sort column and direction, and asks objSettings.objItems to load items with them. It then
''' returns either that object's own dt or a new empty DataTable. Failures are recorded in mstrError
''' and never raised to the caller. Because the returned table can be the shared objItems.dt,
''' CleanUp takes care not to clear it.
''' </summary>
Public Class clsLANTAZOItemSearch
    Private mstrError As String = ""
    Private mblnLoaded As Boolean = False
    Public Sub New()
        Try

        Catch ex As Exception

        End Try
    End Sub
    Public Sub CleanUp()
        Try
            ' Clearing is skipped when mdtHistory is the same object as objSettings.objItems.dt,
            ' because RefreshDT can hand out that shared table and clearing it would empty it for
            ' other code. The empty Catch means CleanUp never reports a failure.
            If mdtHistory IsNot objSettings.objItems.dt Then mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Private mdtHistory As DataTable
    Private mstrFilterBy As String = ""
    Private mstrSortBy As String = ""
    Private mblnSortDesc As Boolean = False
    Default Public ReadOnly Property dtHistory(ByVal pstrFilterBy As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As DataTable
        Get
            If mdtHistory Is Nothing Then
                mdtHistory = New DataTable
            End If
            mstrFilterBy = pstrFilterBy
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc
            ' A failed load is not signalled here: mdtHistory keeps its previous value, which on
            ' the first read is the empty table created above.
            LoadDataTable()
            dtHistory = mdtHistory
        End Get
    End Property
    Private Function LoadDataTable() As Boolean
        Try
            ' The thrown text overwrites the more detailed message that FilterItems or RefreshDT
            ' already stored, so mstrError ends as "Can't filter items" or "Can't display items".
            If FilterItems() = False Then Throw New Exception("Can't filter items")
            If RefreshDT() = False Then Throw New Exception("Can't display items")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function FilterItems() As Boolean
        Try
            Dim lstrIgnoreOtherLocs As String = ""
            Dim lblnBinLocAsLocation As String = ""
            Dim lblnLoadZeroQty As Boolean
            Dim lblnSLFolder As Boolean = False
            If objSettings.strHostDACFolder.IndexOf("SupplyLogic") > 0 Then
                lblnSLFolder = True
            End If
            Dim lstrFilter As String = ""
            If mstrFilterBy.Trim.Length > 0 Then
                ' lstrFilter is still empty at this point, so the Else branch always runs. A blank
                ' or all-space filter leaves lstrFilter as "".
                If lstrFilter.Trim.Length > 0 Then
                    lstrFilter += " AND " + mstrFilterBy
                Else
                    lstrFilter += mstrFilterBy
                End If
            End If

            ' mstrSortBy is reassigned on every property read, so the suffix never accumulates.
            ' For example, "ItemNum" with descending True becomes "ItemNum DESC ".
            If mblnSortDesc = True Then
                mstrSortBy = mstrSortBy + " DESC "
            End If

            If objSettings.objItems.LoadItems(lstrFilter, mstrSortBy) = False Then Throw New Exception(objSettings.objItems.strError)
            FilterItems = True
        Catch ex As Exception
            mstrError = ex.Message
            FilterItems = False
        End Try
    End Function
    Private Function RefreshDT() As Boolean
        Try
            ' With no rows, a new table without columns is returned. Otherwise the caller gets the
            ' same object as objItems.dt rather than a copy. If dt is Nothing, reading Rows throws
            ' and the result is False.
            If objSettings.objItems.dt.Rows.Count = 0 Then
                mdtHistory = New DataTable
            Else
                mdtHistory = objSettings.objItems.dt
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
