''' <summary>
''' Holds one Price row for a customer and item. Fill copies the eight columns by position, in the
''' order FindItem selects them, and relies on implicit conversion to each field's type.
''' </summary>
Public Class clsLANTAZOPriceLine
    Public strCustNum As String
    Public strItemNum As String
    Public intSSUnit As Integer
    Public sngU1Price As Single
    Public sngU2Price As Single
    Public sngU3Price As Single
    Public sngU4Price As Single
    Public sngU1Retail As Single
    Private mstrError As String = ""
    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property

    Public Function Fill(ByVal pdr As System.Data.DataRow) As Boolean
        Try
            strCustNum = pdr(0)
            strItemNum = pdr(1)
            intSSUnit = pdr(2)
            sngU1Price = pdr(3)
            sngU2Price = pdr(4)
            sngU3Price = pdr(5)
            sngU4Price = pdr(6)
            sngU1Retail = pdr(7)

            Return True
        Catch ex As Exception
            ' A null or unconvertible column stops the copy there, leaving earlier fields set and
            ' later ones at their defaults.
            mstrError = ex.Message

            Return False
        End Try
    End Function
End Class
