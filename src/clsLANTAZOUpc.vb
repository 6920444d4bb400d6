''' <summary>
''' Holds one UPC record as six strings, filled in order from columns 0 to 5 of a DataRow; the
''' length fields are fixed widths that this class never reads. Fill returns False with the message
''' in strError when a column is missing or cannot become a String, such as DBNull, leaving earlier
''' fields already assigned.
''' </summary>
Public Class clsLANTAZOUpc

    Public mstrUPCcode As String = strNull
    Public mintUPCcodeLength As Int32 = 15
    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Int32 = 6
    Public mstrUnit As String = strNull
    Public mintUnitLength As Int32 = 1
    Public mstrEffDate As String = strNull
    Public mintEffDateLength As Int32 = 8
    Public mstrSeqNo As String = strNull
    Public mintSeqNoLength As Int32 = 3
    Public mstrStatus As String = strNull
    Public mintStatusLength As Int32 = 1

    Private mstrError As String = ""

    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean

        Try
            mstrUPCcode = pdr.Item(0)
            mstrItemNo = pdr.Item(1)
            mstrUnit = pdr.Item(2)
            mstrEffDate = pdr.Item(3)
            mstrSeqNo = pdr.Item(4)
            mstrStatus = pdr.Item(5)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
