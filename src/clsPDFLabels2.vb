''' <summary>
''' Behaves like clsPDFLabels: it lists the XML label files in the retail labels folder into a
''' ComboBox or CheckedListBox, and it loads one clsPDFLabel2 from that folder when intSelectedLabel
''' is set, then raises SelectedLabel. The folder is taken from objSettings when the instance is
''' created. Errors surface as a False return plus a message in strError, and the methods do not
''' throw.
''' </summary>
Public Class clsPDFLabels2

#Region "Attributes"
    Private mstrDialog As String = "PDFLabels"

    ''' <summary>
    ''' Not reset at the start of either populate method, so a stale message can remain after
    ''' success; the return value is the reliable signal.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Captured when the field initialises, so changing the setting afterwards does not affect this
    ''' instance.
    ''' </summary>
    Private mstrDefaultPath As String = objSettings.strRetailLabelsPath
    Private mstrFilename As String = "xPDFLabel.xml"

    Private mintSelectedLabel As Integer = 0
    Private mobjSelectedLabel As clsPDFLabel2
#End Region

#Region "Properties"
    Public Property strFilename() As String
        Get
            Return mstrFilename
        End Get
        Set(ByVal value As String)
            mstrFilename = value
        End Set
    End Property
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Event SelectedLabel()

    ' Selected label from CBO or CLB
    Public Property intSelectedLabel As Integer
        Get
            Return mintSelectedLabel
        End Get
        Set(value As Integer)
            mintSelectedLabel = value
            If mobjSelectedLabel Is Nothing Then
                mobjSelectedLabel = New clsPDFLabel2
            End If
            ' The file loaded depends only on the folder and strFilename, not on the new index
            ' value, so strFilename has to be set first.
            mobjSelectedLabel.Load(mstrDefaultPath & IO.Path.DirectorySeparatorChar & mstrFilename)
            ' Fires only after Load returns; an exception from Load skips it.
            RaiseEvent SelectedLabel()
        End Set
    End Property

    Public Property objSelectedLabel As clsPDFLabel2
        Get
            ' Lazy creation guarantees callers a non-Nothing label object.
            If mobjSelectedLabel Is Nothing Then
                mobjSelectedLabel = New clsPDFLabel2
            End If
            Return mobjSelectedLabel
        End Get
        Set(value As clsPDFLabel2)
            mobjSelectedLabel = value
        End Set
    End Property


#End Region

#Region "Functions"

#Region "Library Data"


    ' List the XML files in the default folder in the combo box.
    Public Function PopulateCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            Dim strPath As String = mstrDefaultPath
            Dim bolOK As Boolean = True


            ' Emptied first so that calling this again does not duplicate entries.
            pcbx.Items.Clear()

            ' Ensure that the directory exists
            Try
                If Not IO.Directory.Exists(strPath) Then
                    IO.Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                ' Execution continues after a failed creation. If GetFiles then fails, the outer
                ' Catch replaces this message and the method returns False.
                mstrError = ex.Message
            End Try

            ' Get list of files in library
            Dim oDir As New IO.DirectoryInfo(strPath)
            Dim oFiles As IO.FileInfo() = oDir.GetFiles("*.xml")

            ' Make the files available
            For Each oFile As IO.FileInfo In oFiles
                If oFile.Name.Length > 0 Then
                    ' Adds just the file name, without the folder, so the folder must be prepended
                    ' to open it.
                    pcbx.Items.Add(oFile.Name)
                End If
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' List the XML files in the default folder in the checked list box.
    Public Function PopulateCLB(ByRef pclb As CheckedListBox) As Boolean
        Try
            Dim strPath As String = mstrDefaultPath
            Dim bolOK As Boolean = True


            ' Same steps as PopulateCBO, with each name added to the checked list as an unchecked
            ' item.
            pclb.Items.Clear()

            ' Ensure that the directory exists
            Try
                If Not IO.Directory.Exists(strPath) Then
                    IO.Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Get list of files in library
            Dim oDir As New IO.DirectoryInfo(strPath)
            Dim oFiles As IO.FileInfo() = oDir.GetFiles("*.xml")

            ' Make the files available
            For Each oFile As IO.FileInfo In oFiles
                If oFile.Name.Length > 0 Then
                    pclb.Items.Add(oFile.Name)
                End If
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


#End Region

#End Region

End Class
