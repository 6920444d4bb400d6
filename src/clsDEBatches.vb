''' <summary>
''' Reads a fixed-width label import file into a DataTable and exposes its rows by index, through a
''' filter, or as a count. Only lines whose first field is "I" become rows. Column names and widths
''' come from strBDTColumn and strBDTColumnLength. The price column is not taken from the file: it
''' is looked up through objSelItems with mstrCustNum joined to the line's item number, so both must
''' be set before the first load. Loading is lazy, runs only while the table has no rows, and
''' reports failure through strError with False, zero or an empty object rather than throwing;
''' clsDEBatch holds one such row as four strings.
''' </summary>
Public Class clsDEBatches
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrFilename As String = "99999901.LBL"
    ''' <summary>
    ''' The path is built once, when the instance's fields initialise, so
    ''' objSettings.strLocalImportPath must already be set then; later changes to it are not seen.
    ''' </summary>
    Private mstrLocalFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & mstrFilename
    Private mdt As DataTable
    ''' <summary>
    ''' Stays Nothing until a Filter succeeds, and is not refreshed when the table is reloaded.
    ''' </summary>
    Private mdrFilteredRows() As DataRow
    Private mobjSelItems As clsLANTAZOSelItems
    Public mstrCustNum As String = ""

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

    Public Property objSelItems() As clsLANTAZOSelItems
        Get
            Return mobjSelItems
        End Get
        Set(ByVal Value As clsLANTAZOSelItems)
            mobjSelItems = Value
        End Set
    End Property

    Public Property dt() As DataTable
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
                Load(mstrLocalFile)
            End If
            Return mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property

    Public ReadOnly Property intCount() As Integer
        Get
            ' Before any load mdt is Nothing, so this lands in the Catch and reports 0 instead of
            ' loading.
            Try
                intCount = mdt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' pstrSelect is a DataTable filter expression, and an empty string selects every row. If the
    ''' table was never created or the expression is invalid, the error is stored and the previous
    ''' filtered rows are kept.
    ''' </summary>
    Public Function Filter(ByVal pstrSelect As String) As Boolean
        Try
            Dim strSort As String = strBDTColumn(1) & " DESC"

            Dim blnSort As Boolean = True

            If blnSort Then
                ' The empty sort expression leaves rows in the order they were read from the file.
                mdrFilteredRows = mdt.Select(pstrSelect, "")
            Else
                mdrFilteredRows = mdt.Select(pstrSelect, strSort)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property objFilteredRows() As DataRow()
        Get
            ' The first read selects every row; if that fails the property still returns Nothing.
            If mdrFilteredRows Is Nothing Then
                Filter("")
            End If
            Return mdrFilteredRows
        End Get
    End Property

    Public Function Load(ByVal pstrFilename As String) As Boolean
        Try
            If mdt Is Nothing Then mdt = New DataTable
            ' A table that already has rows is left alone, so a second Load, even with another
            ' file name, does nothing and returns True.
            If mdt.Rows.Count = 0 Then
                'Load table columns
                If InternalLoad(pstrFilename) = False Then
                    ' Rethrowing routes the failure to the Catch below, which stores the same
                    ' message and returns False.
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' pintIndex is zero-based. An index out of range returns a new clsLANTAZOItem and puts the reason
    ''' in strError.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsLANTAZOItem
        Try
            Dim obj As New clsLANTAZOItem
            Dim dr As DataRow

            If mdt Is Nothing Then mdt = New DataTable
            ' A failed load is not checked here; the empty table then makes Rows(pintIndex) throw,
            ' and the caller gets an empty item.
            If mdt.Rows.Count = 0 Then
                Load(mstrLocalFile)
            End If

            dr = mdt.Rows(pintIndex)

            obj.Fill(dr)

            Return obj
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsLANTAZOItem
        End Try
    End Function

    Private Function InternalLoad(ByVal pstrFilename As String) As Boolean
        Try
            ' Columns are rebuilt on each load, one per entry up to inteColCount, and hold strings
            ' because no type is given.
            mdt.Columns.Clear()
            For intIndex As Integer = 0 To enumBDTColumns.inteColCount - 1
                'add columns to DataTable
                mdt.Columns.Add(strBDTColumn(intIndex))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
            Return False
        End Try

        Try
            If InternalLoadFromFile(pstrFilename) = False Then Return False
        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with Item.DAT file. " & ex.Message
            Return False
        End Try

        Return True
    End Function

    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim sr As System.IO.StreamReader
            Dim strLine As String = ""
            Dim dr As DataRow
            Dim intOffset As Integer = 0
            Dim strData As String = ""
            Dim intLen As Integer = 0
            Dim intCount As Integer = 0
            Dim intStoredCount As Integer = 0
            Dim strCustNum As String = ""

            ' A missing file throws to the outer Catch, so the table keeps its columns but gets no
            ' rows.
            sr = System.IO.File.OpenText(pstrPathFile)

            While sr.Peek <> -1
                dr = dt.NewRow
                intOffset = 0
                strLine = sr.ReadLine
                ' Fields lie back to back, each starting where the previous one ended. With widths
                ' 1 and 6, the topic is character 0, the item number is characters 1 to 6, and the
                ' next field starts at 7.
                For intcol As Integer = 0 To enumBDTColumns.inteColCount - 1
                    Try
                        Select Case intcol
                            Case 0 'topic
                                Try
                                    intLen = Val(strBDTColumnLength(intcol))
                                    strData = strLine.Substring(intOffset, intLen)
                                    dr.Item(intcol) = strData.PadLeft(intLen)
                                    ' For any other topic the row built for this line is dropped
                                    ' without being added.
                                    If dr.Item(intcol) <> "I" Then 'for each batch/customer save only one line
                                        Continue While
                                    End If
                                Catch ex As Exception
                                    ' A line too short for the topic, such as a blank one, ends
                                    ' reading, so no later lines in the file are loaded.
                                    Exit While
                                End Try
                            Case 1 'item number
                                Try
                                    intOffset += intLen
                                    intLen = Val(strBDTColumnLength(intcol))
                                    strData = strLine.Substring(intOffset, intLen)
                                    dr.Item(intcol) = strData.PadLeft(intLen)
                                Catch ex As Exception
                                    ' A line too short for this field stores "?" padded to the
                                    ' column width, and the row is kept.
                                    strData = "?"
                                    dr.Item(intcol) = strData.PadLeft(intLen)
                                End Try
                                strCustNum = dr.Item(intcol)

                            Case Else 'Rtl Pak Description and price
                                Try
                                    intOffset += intLen
                                    intLen = Val(strBDTColumnLength(intcol))
                                    strData = strLine.Substring(intOffset, intLen)
                                    dr.Item(intcol) = strData.PadLeft(intLen)
                                Catch ex As Exception
                                    strData = "?"
                                    dr.Item(intcol) = strData.PadLeft(intLen)
                                End Try
                                If intcol = 3 Then 'price
                                    ' The file's price text is replaced by the regular price for
                                    ' the key customer comma item; mstrCustNum "C1" and item "
                                    ' 45" give "C1,   45". If objSelItems is Nothing, the Catch
                                    ' below records the error and the file text stays.
                                    dr.Item(intcol) = mobjSelItems.getRegularPrice(mstrCustNum & "," & strCustNum, 0)
                                End If
                        End Select
                    Catch ex As Exception
                        ' The error is recorded and the remaining columns are still read, so the
                        ' row is still added.
                        mstrError = ex.Message
                    End Try

                Next
                dt.Rows.Add(dr)
                intStoredCount += 1

            End While

            sr.Close()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class

''' <summary>
''' One batch row as four strings taken from columns 0 to 3, in the same order as the table
''' clsDEBatches builds.
''' </summary>
Public Class clsDEBatch
    Private mstrError As String = ""
    Private mstrTopic As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrRtlPakDesc As String = strNull
    Private mstrPrice As String = strNull

    Private mblnNewItem As Boolean = False

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public ReadOnly Property strTopic() As String
        Get
            Return mstrTopic
        End Get
    End Property

    Public ReadOnly Property strItemNum() As String
        Get
            Return mstrItemNumber
        End Get
    End Property

    Public ReadOnly Property strRtlPakDesc() As String
        Get
            Return mstrRtlPakDesc
        End Get
    End Property

    Public ReadOnly Property strPrice() As String
        Get
            Return mstrPrice
        End Get
    End Property

    Public Property blnNewItem() As Boolean
        Get
            Return mblnNewItem
        End Get
        Set(ByVal Value As Boolean)
            mblnNewItem = Value
        End Set
    End Property

    ''' <summary>
    ''' The row needs at least four columns. A DBNull or a missing column throws partway through,
    ''' leaving the earlier fields already overwritten, and the method returns False.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(0)
            mstrItemNumber = pdr(1)
            mstrRtlPakDesc = pdr(2)
            mstrPrice = pdr(3)
            'clear new item flag
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as Fill, but it marks the object as new.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(0)
            mstrItemNumber = pdr(1)
            mstrRtlPakDesc = pdr(2)
            mstrPrice = pdr(3)
            'set new item flag
            mblnNewItem = True
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the source's private fields directly, which the same class may do. A Nothing source
    ''' makes it return False, and the new flag is cleared rather than copied.
    ''' </summary>
    Public Function Copy(ByVal pobjSrc As clsDEBatch) As Boolean
        Try
            mstrTopic = pobjSrc.mstrTopic
            mstrItemNumber = pobjSrc.strItemNum
            mstrRtlPakDesc = pobjSrc.mstrRtlPakDesc
            mstrPrice = pobjSrc.mstrPrice
            'clear new item flag
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
