' Holds the license, authorization and display settings of the settings object, and fills combo
' boxes from them. Each loader clears the box, adds its entries and reports through the shared
' mstrMessage and mstrError fields, returning True or False instead of throwing. The distribution
' type loader moves intDistTypeIndex through every value to read each name, then puts the index
' back. Which order types are listed depends on allow flags and a label server name held elsewhere
' in the class.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class clsLANTAZOSettings

    Public ReadOnly Property strLicenseType() As String
        Get
            ' Indexes 1 to 4 map to names; any other value, such as 0 or 5, gives "Not Set". The
            ' getter also stores the result in mstrLicenseType, so reading it writes that field.
            Select Case intLicenseTypeIndex
                Case 1
                    mstrLicenseType = "DEW-DE Windows"
                Case 2
                    mstrLicenseType = "DEA-DE Apple"
                Case 3
                    mstrLicenseType = "LANTAZO-DE Pricing Windows"
                Case 4
                    mstrLicenseType = "DEPi-DE Pricing Apple"
                Case Else
                    mstrLicenseType = "Not Set"
            End Select
            Return mstrLicenseType
        End Get
    End Property

    Public Property strLicenseKey() As String
        Get
            Return mstrLicenseKey
        End Get
        Set(ByVal Value As String)
            mstrLicenseKey = Value
        End Set
    End Property

    Public Property strLicenseUser() As String
        Get
            Return mstrLicenseUser
        End Get
        Set(ByVal Value As String)
            mstrLicenseUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Any exception is caught: its message goes to mstrError and False is returned, while success
    ''' sets mstrMessage. Each of the four passes reads strLicenseType through objSettings.
    ''' </summary>
    Public Function LoadLicenseTypeCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        Try
            mstrMessage = ""
            Dim intLoop As Integer
            pcbo.Items.Clear()
            For intLoop = 1 To 4
                pcbo.Items.Add(objSettings.strLicenseType)
            Next
            mstrMessage = ("CBO loaded.")
            Return (True)
        Catch ex As System.Exception

            mstrError = ex.Message
            Return (False)
        End Try
    End Function
    Public Function LoadDistTypeCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        Try
            mstrMessage = ""
            Dim intLoop As Integer
            ' Saved because the loop overwrites intDistTypeIndex; restoring it afterwards leaves
            ' the caller's current distribution type unchanged.
            Dim intDistType As Integer = intDistTypeIndex
            pcbo.Items.Clear()
            ' strDistType names the type at intDistTypeIndex, so each index is named in turn.
            For intLoop = 0 To enumDistType.inteCount - 1
                ' With an inteCount of 3, indexes 0, 1 and 2 are set in turn and their names added
                ' in that order, so each item's position equals its index.
                intDistTypeIndex = intLoop
                pcbo.Items.Add(strDistType)
            Next
            intDistTypeIndex = intDistType
            mstrMessage = ("CBO loaded.")
            Return (True)

        Catch ex As System.Exception

            mstrError = ex.Message
            Return (False)
        End Try
    End Function
    Public Property blnAutoUpdateFiles() As Boolean
        Get
            Return mblnAutoUpdateFiles
        End Get
        Set(ByVal Value As Boolean)
            mblnAutoUpdateFiles = Value
        End Set
    End Property
    Public Property strAuthUser() As String
        Get
            Return mstrAuthUser
        End Get
        Set(ByVal Value As String)
            mstrAuthUser = Value
        End Set
    End Property

    Public Property strAuthPass() As String
        Get
            Return mstrAuthPass
        End Get
        Set(ByVal Value As String)
            mstrAuthPass = Value
        End Set
    End Property

    Public Property blnScreenRotate() As Boolean
        Get
            Return mblnScreenRotate
        End Get
        Set(ByVal Value As Boolean)
            mblnScreenRotate = Value
        End Set
    End Property

    Public Property blnOrderTypesChanged() As Boolean
        Get
            Return mblnOrderTypesChanged
        End Get
        Set(ByVal Value As Boolean)
            mblnOrderTypesChanged = Value
        End Set
    End Property
    Public Function LoadOrderTypesCBO(ByRef pcbo As ComboBox, ByVal pintDefaultType As Integer) As Boolean
        Try
            Dim intLoop As Integer
            intLoop = 0
            pcbo.Items.Clear()
            ' Every item starts with its type number so a prefix search can find it; types 1 to 5
            ' appear only when their flag or the label server allows them.
            pcbo.Items.Add("0-Order")
            If blnAllowCR Then
                pcbo.Items.Add("1-Credit")
            End If
            If blnAllowLabels Then
                pcbo.Items.Add("2-Labels")
            End If
            If blnAllowPrebooks Then
                pcbo.Items.Add("3-Pre-book")
            End If
            If blnAllowRetailInv Then
                pcbo.Items.Add("4-Retail Inventory")
            End If
            ' A server name of only spaces counts as empty, so Auto Labels is left out.
            If strLabelServer.Trim.Length > 0 Then
                pcbo.Items.Add("5-Auto Labels")
            End If
            ' FindString returns the first item beginning with the number; if that type was not
            ' added, for example 3 while prebooks are off, it gives -1 and the box has no
            ' selection.
            pcbo.SelectedIndex = pcbo.FindString(pintDefaultType.ToString)
            ' A freshly loaded list counts as unchanged.
            mblnOrderTypesChanged = False
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)

        End Try
    End Function

End Class
