''' <summary>
''' Builds a filtered, sorted product list from the shared item loader in objSettings.objItems.
''' Reading dtHistory stores its seven arguments in fields and then runs LoadDataTable.
''' LoadDataTable first calls FilterItems, which turns the fields into a filter expression and sort
''' string for LoadItemsSave, and then RefreshDT, which points mdtHistory at the resulting item
''' table. Because mdtHistory may be the very table objItems owns, CleanUp clears it only when it is
''' a separate table. Errors are caught and kept in mstrError, and the property still returns a
''' table.
''' </summary>
Public Class clsLANTAZOProductSearch
    Private mstrError As String = ""

    Private mblnLoaded As Boolean = False
    ''' <summary>
    ''' This is either the shared objSettings.objItems.dt itself or a separate empty table, made
    ''' when no items match or before the first load.
    ''' </summary>
    Private mdtHistory As DataTable
    Private mintFilterBy As Integer = 0
    Private mstrFilterBy As String = ""
    Private mintFilterBy2 As Integer = 0
    Private mstrFilterBy2 As String = ""
    Private mstrFilterBy3 As String = ""
    Private mstrSortBy As String = ""
    Private mblnSortDesc As Boolean = False


    Public Sub New()
        Dim ex As Exception

        Try

        Catch ex
        End Try
    End Sub
    Public Sub CleanUp()
        Dim ex As Exception

        Try
            ' Clearing the shared item table would empty it for every other user of objItems, so
            ' only a separate table is cleared. The reference is dropped in both cases.
            If mdtHistory IsNot objSettings.objItems.dt Then mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex
        End Try
    End Sub

    Public ReadOnly Property dtHistory(ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean, ByVal pstrFilterBy3 As String) As DataTable
        Get
            ' This ensures a table other than Nothing is returned even when the load below fails
            ' and leaves mdtHistory as it was.
            If mdtHistory Is Nothing Then mdtHistory = New DataTable()

            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrFilterBy3 = pstrFilterBy3
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            ' The filter and sort are rebuilt from the fields just set, so every read of the
            ' property reloads the items.
            Call LoadDataTable()


            Return mdtHistory
        End Get
    End Property

    Private Function LoadDataTable() As Boolean
        Dim ex As Exception

        Try
            ' Order matters here. RefreshDT reads objItems.dt and runs only after LoadItemsSave
            ' has been given the new filter without failing.
            If FilterItems() = False Then Throw New Exception("Can't filter items")

            If RefreshDT() = False Then Throw New Exception("Can't display items")

            Return True
        Catch ex
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function FilterItems() As Boolean
        Dim strFindItem As String = ""
        Dim strFindValue As String = ""
        Dim strFind As String = ""
        Dim blnSLFolder As Boolean = False

        Try

            ' A host folder starting with this prefix makes every filter compare numbers, through
            ' Val, instead of quoted upper-case text.
            If objSettings.strHostDACFolder.StartsWith("\SupplyLogic") = True Then blnSLFolder = True

            'Filter By
            strFindValue = mstrFilterBy.Trim.Split(":")(0).Replace("'", "''")
            ' Only the text before the first colon is used, and single quotes are doubled, so
            ' "ab'c: Bakery" becomes AB''C in the quoted form. Val turns non-numeric text such as
            ' ABC into 0. Codes 1 to 5 select CatNum, SCNum, PCNum, PHNum or Brand.
            Select Case mintFilterBy
                Case 1
                    ' An empty value adds no condition even when a column is chosen.
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "CatNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "CatNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 2
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "SCNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "SCNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 3
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "PCNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "PCNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 4
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "PHNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "PHNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 5
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "Brand = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "Brand = '" & strFindValue & "' "
                        End If
                    End If
                Case Else
                    ' Any code outside 1 to 5 leaves the first filter out. strFind is still empty
                    ' at this point.
                    strFind = ""
            End Select

            'Filter By2
            strFindValue = mstrFilterBy2.Trim.Split(":")(0).Replace("'", "''")
            ' This uses the same mapping as the first filter, applied to the second pair. An
            ' earlier condition gets " AND " after it, so codes 1 and 5 with values abc and x give
            ' "CatNum = 'ABC'  AND Brand = 'X' ". Codes outside 1 to 5 add nothing.
            Select Case mintFilterBy2
                Case 1
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "CatNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "CatNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 2
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "SCNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "SCNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 3
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "PCNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "PCNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 4
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "PHNum = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "PHNum = '" & strFindValue & "' "
                        End If
                    End If
                Case 5
                    If strFindValue.Length > 0 Then
                        strFindValue = strFindValue.ToUpper
                        If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                        If blnSLFolder = True Then
                            strFind = strFind & "Brand = " & Val(strFindValue) & " "
                        Else
                            strFind = strFind & "Brand = '" & strFindValue & "' "
                        End If
                    End If
            End Select

            'Add FilterBy3 to Find
            If mstrFilterBy3.Trim.Length > 0 Then
                ' The third filter is appended as given, with no trimming, quoting or
                ' upper-casing, after an AND when anything came before it.
                If strFind.Trim.Length > 0 Then strFind = strFind & " AND "
                strFind = strFind & mstrFilterBy3
            End If

            'sort by
            If mblnSortDesc = True Then
                ' mstrSortBy is reset from the argument on each dtHistory read, so DESC is added
                ' once per load and never piles up. With an empty sort column, the sort string is
                ' just " DESC ".
                mstrSortBy = mstrSortBy & " DESC "
            End If

            ' The loader's error text is stored in mstrError by the Catch below, but LoadDataTable
            ' then overwrites it with its own message.
            If objSettings.objItems.LoadItemsSave(strFind, mstrSortBy) = False Then Throw New Exception(objSettings.objItems.strError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function RefreshDT() As Boolean
        Try
            ' With no rows, a new table without columns is used instead of the shared one.
            ' Otherwise mdtHistory refers to the loader's own table rather than a copy, which is
            ' why CleanUp checks identity before clearing.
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
