' Lists the XML label files in the retail labels folder into a ComboBox or CheckedListBox, and
' keeps one clsPDFLabel2 loaded from that folder. The folder path comes from objSettings when the
' instance is built. Setting intSelectedLabel loads the file named by strFilename from that
' folder, then raises SelectedLabel so listeners can read objSelectedLabel. Failures are reported
' through a False return and a message in strError rather than by throwing. Option Compare Text
' makes string comparisons in this file case-insensitive.
Option Compare Text
Public Class clsPDFLabels

#Region "Attributes"
    Private mstrDialog As String = "PDFLabels"

    ''' <summary>
    ''' Neither populate method clears this, so after a successful call it can still hold an earlier
    ''' message. Test the Boolean result to detect failure.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Read once, when the instance's fields initialise, so an existing object does not pick up a
    ''' later change to the settings path.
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
            ' The path is built only from the default folder and strFilename, so the index does
            ' not choose the file; set strFilename before assigning the index. If Load throws, the
            ' exception leaves the setter before the event is raised.
            mobjSelectedLabel.Load(mstrDefaultPath & IO.Path.DirectorySeparatorChar & mstrFilename)
            ' Raised after Load so handlers read the freshly loaded label through
            ' objSelectedLabel.
            RaiseEvent SelectedLabel()
        End Set
    End Property

    Public Property objSelectedLabel As clsPDFLabel2
        Get
            ' Creating on demand means this getter never returns Nothing, even after the setter
            ' was given Nothing.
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


    ' Open matching XML file in the default folder and populate form.
    Public Function PopulateCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            Dim strPath As String = mstrDefaultPath
            Dim bolOK As Boolean = True


            ' Cleared first, so repeated calls replace the list instead of appending duplicates.
            pcbx.Items.Clear()

            ' Ensure that the directory exists
            Try
                If Not IO.Directory.Exists(strPath) Then
                    ' Warning - The library directory is not defined
                    IO.Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                ' A failed creation does not stop the method. The listing below still runs against
                ' the missing folder, and if it throws, the outer Catch overwrites this message
                ' and returns False.
                mstrError = ex.Message
            End Try

            ' Get list of files in library
            Dim oDir As New IO.DirectoryInfo(strPath)
            Dim oFiles As IO.FileInfo() = oDir.GetFiles("*.xml")

            ' Make the files available
            For Each oFile As IO.FileInfo In oFiles
                If oFile.Name.Length > 0 Then
                    ' Only the bare file name is stored, so a caller must join it with the default
                    ' folder to open the file.
                    pcbx.Items.Add(oFile.Name)
                End If
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Open matching XML file in the default folder and populate form.
    Public Function PopulateCLB(ByRef pclb As CheckedListBox) As Boolean
        Try
            Dim strPath As String = mstrDefaultPath
            Dim bolOK As Boolean = True


            ' Same flow as PopulateCBO, except that the names are added as unchecked items.
            pclb.Items.Clear()

            ' Ensure that the directory exists
            Try
                If Not IO.Directory.Exists(strPath) Then
                    ' Warning - The library directory is not defined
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
