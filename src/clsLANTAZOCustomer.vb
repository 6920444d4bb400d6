' Holds one customer record as public string fields and loads it from a database row in one of two
' layouts. Fill takes a full record, either seven columns from a SQLite reader or eight from a
' DataRow with the topic first, and marks the customer as existing. FillNew takes only the number
' and name and marks the customer as new. Every load catches its own failure, returns False and
' keeps the message for strError.
Imports System.Data.SQLite

Public Class clsLANTAZOCustomer
    ''' <summary>
    ''' Each value field is paired with the width field that follows it, for example six characters
    ''' for the customer number.
    ''' </summary>
    Public mstrTopic As String = strNull
    Public mintTopicLength As Integer = 2
    Public mstrCustNumber As String = strNull
    Public mintCustNumberLength As Integer = 6
    Public mstrCustomer As String = strNull
    Public mintCustomerLength As Integer = 35
    Public mstrAddress1 As String = strNull
    Public mintAddress1Length As Integer = 30
    Public mstrCity As String = strNull
    Public mintCityLength As Integer = 30
    Public mstrState As String = strNull
    Public mintStateLength As Integer = 2
    Public mstrBranchCode As String = strNull
    Public mintBranchCodeLength As Integer = 6
    Public mstrSlsmnNo As String = strNull
    Public mintSlsmnNoLength As Integer = 6
    ''' <summary>
    ''' Set to False by both Fill overloads and to True by FillNew, so it records which loader last
    ''' succeeded.
    ''' </summary>
    Public mblnNewCust As Boolean = False
    Private mstrError As String = ""
    Private mstrPathFile As String = ""
    ''' <summary>
    ''' Keeps the last failure message; a later successful fill does not clear it.
    ''' </summary>
    ReadOnly Property strError As String
        Get
            strError = mstrError
        End Get
    End Property
#Region "Fill Customer Record"
    ''' <summary>
    ''' Reads reader columns 0 to 6 in order with no topic column, so mstrTopic keeps its earlier
    ''' value. A DBNull or other non-string value stops the fill at that column, leaving earlier
    ''' fields already updated.
    ''' </summary>
    Public Function Fill(pdr As SQLiteDataReader) As Boolean
        Try
            mstrCustNumber = pdr.Item(0)
            mstrCustomer = pdr.Item(1)
            mstrAddress1 = pdr.Item(2)
            mstrCity = pdr.Item(3)
            mstrState = pdr.Item(4)
            mstrBranchCode = pdr.Item(5)
            mstrSlsmnNo = pdr.Item(6)
            mblnNewCust = False
            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

    ''' <summary>
    ''' Same as the reader overload, but the DataRow carries the topic in column 0, which shifts
    ''' every other field one column to the right.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr.Item(0)
            mstrCustNumber = pdr.Item(1)
            mstrCustomer = pdr.Item(2)
            mstrAddress1 = pdr.Item(3)
            mstrCity = pdr.Item(4)
            mstrState = pdr.Item(5)
            mstrBranchCode = pdr.Item(6)
            mstrSlsmnNo = pdr.Item(7)
            mblnNewCust = False
            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

    ''' <summary>
    ''' Uses only columns 1 and 2 of a DataRow in the topic-first layout, for number and name.
    ''' Address, city, state, branch and salesman keep whatever values they held before.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrCustNumber = pdr.Item(1)
            mstrCustomer = pdr.Item(2)
            mblnNewCust = True
            FillNew = True
        Catch ex As Exception
            mstrError = ex.Message
            FillNew = False
        End Try
    End Function
#End Region
End Class
