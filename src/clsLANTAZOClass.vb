''' <summary>
''' Holds one classification record. Each Fill method takes the topic from column 1. Only when the
''' topic matches that method's code does it take the number from column 3 and the text from column
''' 4.
''' </summary>
Public Class clsLANTAZOClass
    ''' <summary>
    ''' Holds the message of the last exception caught by any Fill method. A later successful Fill
    ''' leaves it as it was, so the Boolean return, not this value, shows whether the latest call
    ''' worked.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrjunk1 As String = strNull
    ''' <summary>
    ''' Each number and text pair below keeps its starting value strNull until its own Fill method
    ''' runs. After that it holds either columns 3 and 4 of the row or the empty string.
    ''' </summary>
    Private mstrTopic As String = strNull
    Private mstrjunk2 As String = strNull
    Private mstrCatNo As String = strNull
    Private mstrCategory As String = strNull
    Private mstrSCNo As String = strNull
    Private mstrSalesClass As String = strNull
    Private mstrPCNo As String = strNull
    Private mstrProductClass As String = strNull
    Private mstrBrand As String = strNull
    Private mstrBrandDesc As String = strNull
    Private mstrPHNo As String = strNull
    Private mstrProductHeading As String = strNull

    Public Sub New()
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writable, so a caller can clear it before a Fill call and then find in it only a message
    ''' raised by that call.
    ''' </summary>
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

    Public ReadOnly Property strCatNo() As String
        Get
            Return mstrCatNo
        End Get
    End Property

    Public ReadOnly Property strCategory() As String
        Get
            Return mstrCategory
        End Get
    End Property

    Public ReadOnly Property strSCNo() As String
        Get
            Return mstrSCNo
        End Get
    End Property

    Public ReadOnly Property strSalesClass() As String
        Get
            Return mstrSalesClass
        End Get
    End Property
    Public ReadOnly Property strPCNo() As String
        Get
            Return mstrPCNo
        End Get
    End Property

    Public ReadOnly Property strProductClass() As String
        Get
            Return mstrProductClass
        End Get
    End Property
    Public ReadOnly Property strBrand() As String
        Get
            Return mstrBrand
        End Get
    End Property

    Public ReadOnly Property strBrandDesc() As String
        Get
            Return mstrBrandDesc
        End Get
    End Property
    Public ReadOnly Property strPHNo() As String
        Get
            Return mstrPHNo
        End Get
    End Property

    Public ReadOnly Property strProductHeading() As String
        Get
            Return mstrProductHeading
        End Get
    End Property

    ''' <summary>
    ''' Any other topic blanks this pair. Calling several Fill methods with rows of different topics
    ''' leaves only the pair whose topic matched, and mstrTopic holds the topic of the last row
    ''' passed in.
    ''' </summary>
    Public Function FillCategory(ByVal pdr As DataRow) As Boolean
        Try
            ' The column value is converted to String on assignment, so a DBNull in column 1
            ' throws and the method returns False instead of comparing.
            mstrTopic = pdr(1)
            ' Example: a row with "IC" in column 1, "10" in column 3 and "Tools" in column 4 sets
            ' CatNo to "10" and Category to "Tools". The same row passed to FillSC sets SCNo and
            ' SalesClass to "" and still leaves "IC" in mstrTopic.
            If mstrTopic = "IC" Then
                mstrCatNo = pdr(3)
                ' If reading column 4 fails after column 3 was read, CatNo already holds the new
                ' number while Category keeps its earlier text.
                mstrCategory = pdr(4)
            Else
                mstrCatNo = ""
                mstrCategory = ""
            End If
            Return True
        Catch ex As Exception
            ' A row with fewer than five columns ends up here. By then mstrTopic may already have
            ' been replaced.
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function FillSC(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(1)
            ' Same steps as FillCategory, for the sales class pair with code "SC". A DBNull in
            ' column 3 or 4 also ends in the Catch block.
            If mstrTopic = "SC" Then
                mstrSCNo = pdr(3)
                mstrSalesClass = pdr(4)
            Else
                mstrSCNo = ""
                mstrSalesClass = ""
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function FillPC(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(1)
            ' Same steps as FillCategory, for the product class pair with code "PC".
            If mstrTopic = "PC" Then
                mstrPCNo = pdr(3)
                mstrProductClass = pdr(4)
            Else
                mstrPCNo = ""
                mstrProductClass = ""
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function FillBrand(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(1)
            ' Same steps as FillCategory, for the brand pair with code "BR". Only BrandDesc comes
            ' from column 4; the brand itself is column 3.
            If mstrTopic = "BR" Then
                mstrBrand = pdr(3)
                mstrBrandDesc = pdr(4)
            Else
                mstrBrand = ""
                mstrBrandDesc = ""
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function FillPH(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(1)
            ' The code checked here is "IH". Any other topic, "PH" included, blanks the product
            ' heading pair.
            If mstrTopic = "IH" Then
                mstrPHNo = pdr(3)
                mstrProductHeading = pdr(4)
            Else
                mstrPHNo = ""
                mstrProductHeading = ""
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
