' Keeps settings in the Windows registry under the key gstrHKEY and collects drawing items for a
' PDF report. Save routines pass each name and value to SetRegistryValueWithEncryption, which runs
' both through a character-by-character substitution (EncryptNumbers) before Registry.SetValue.
' Load routines go through LoadRegistryValue, which reads the substituted name, reverses the
' substitution with DecryptNumbers, and writes the caller's default back when nothing is stored.
' Most routines report failure by returning False and leaving the text in mstrError, with success
' text in mstrMessage, and SaveSettings chains the individual save routines. On the PDF side,
' SetFont and SetBrush set the current style on objPDF, while SetText, SetLine, SetBox and
' SetImage append numbered items to mobjPDFData.
Imports System.IO
Imports System.Data.SQLite
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Chilkat

Partial Public Class clsLANTAZOSettings

    ''' <summary>
    ''' Save the Library (label printing) settings to the registry.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveLibrarySettings() As Boolean
        ' Writes three document and file pairs in a fixed order. The first failed write throws
        ' with the message it left in mstrError, so later pairs are skipped and pairs already
        ' written stay in the registry.
        Try
            'Set defaults
            mstrMessage = ""

            'No other error checking is done.
            'Register Replacement Libraries
            If SetRegistryValueWithEncryption(mstrRegNmLibDoc1, mstrLibDoc1, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLibFile1, mstrLibFile1, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLibDoc2, mstrLibDoc2, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLibFile2, mstrLibFile2, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLibDoc3, mstrLibDoc3, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLibFile3, mstrLibFile3, mstrError) = False Then Throw New Exception(mstrError)

            'Success
            mstrMessage = "Library settings saved."
            Return True
        Catch ex As Exception
            ' Failures reach the caller only as False plus this text; nothing is rethrown.
            mstrError = ex.Message
            Return False
        End Try
    End Function


    'Return the following paths...
    Public ReadOnly Property strPathFileLoadText() As String
        Get
            Return mstrPathFileLoadText
        End Get
    End Property

    Public ReadOnly Property strPathFileLoadCSV() As String
        Get
            Return mstrPathFileLoadCSV
        End Get
    End Property

    Public ReadOnly Property strPathFileLoadOPL9728CSV() As String
        Get
            Return mstrPathFileLoadOPL9728CSV
        End Get
    End Property

    ''' <summary>
    ''' Loaded from and saved under the registry name "CS3070PathFile" by the collection device
    ''' routines below, so a change made here lasts only once SaveCollectionDeviceSettings runs.
    ''' </summary>
    Public Property strPathFileLoadCS3070() As String
        Get
            Return mstrPathFileLoadCS3070
        End Get
        Set(ByVal pVal As String)
            mstrPathFileLoadCS3070 = pVal
        End Set
    End Property

    ''' <summary>
    ''' Persisted under the registry name "MultItemAdd" together with the other collection device
    ''' settings.
    ''' </summary>
    Public Property strMultItemAdd() As String
        Get
            Return mstrMultItemAdd
        End Get
        Set(ByVal pVal As String)
            mstrMultItemAdd = pVal
        End Set
    End Property


    Public Property strRedDot() As String
        Get
            Return mstrRedDot
        End Get
        Set(ByVal value As String)
            mstrRedDot = value
        End Set
    End Property

    Public Property strGreenDot() As String
        Get
            Return mstrGreenDot
        End Get
        Set(ByVal value As String)
            mstrGreenDot = value
        End Set
    End Property

    Public Property blnSuperAdmin() As Boolean
        Get
            Return mblnSuperAdmin
        End Get
        Set(ByVal value As Boolean)
            mblnSuperAdmin = value
        End Set
    End Property

    Public Property blnAdminMode() As Boolean
        Get
            Return mblnAdminMode
        End Get
        Set(ByVal value As Boolean)
            mblnAdminMode = value
        End Set
    End Property

    ''' <summary>
    ''' Runs five save steps in order: host, collection device, mode, library and DA cord. The host
    ''' and mode steps are called on the shared modLANTAZOGlobals.objSettings instance and the
    ''' others on this one. The first step that returns False stops the chain, so later settings are
    ''' not written.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Try
            'Convenience var
            Dim strError As String = ""

            'Set defaults
            mstrMessage = ""

            'Host
            If modLANTAZOGlobals.objSettings.SaveHostSettings() = False Then Throw New Exception(mstrError)

            'Collection Device
            If SaveCollectionDeviceSettings() = False Then Throw New Exception(mstrError)

            'Mode
            If modLANTAZOGlobals.objSettings.SaveModeSettings() = False Then Throw New Exception(mstrError)

            'Labeling Library
            If SaveLibrarySettings() = False Then Throw New Exception(mstrError)

            'DA Cord Number
            If SaveDACordSettings() = False Then Throw New Exception(mstrError)

            ' Reached only when all five steps succeed; each step also sets mstrMessage, so this
            ' text replaces theirs.
            mstrMessage = "Settings saved."
            Return True
        Catch ex As Exception
            ' Each step's exception is built from this instance's mstrError, so the reported text
            ' is whatever that field held when the step failed.
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Persisted under the registry name "ColDevPort" by the collection device load and save
    ''' routines.
    ''' </summary>
    Public Property strColDevPort() As String
        Get
            Return mstrColDevPort
        End Get
        Set(ByVal value As String)
            mstrColDevPort = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text in the registry and converted between Integer and String on save and load.
    ''' </summary>
    Public Property intScanType() As Integer
        Get
            Return mintScanType
        End Get
        Set(ByVal value As Integer)
            mintScanType = value
        End Set
    End Property


    Public Function LoadCollectionDeviceSettings() As Boolean
        'Set defaults
        Dim strError As String = ""
        mstrMessage = ""

        ' Reads four values. For each, the decrypted stored value comes back in strError, which is
        ' used as a scratch value and not as an error, while the field is passed as the default.
        ' When the registry holds nothing, that default is written back and the field keeps its
        ' current value; otherwise the field is replaced by the stored text.
        Try
            'Registry setting for Scan Type, which CD to use (Port)
            If LoadRegistryValue("ColDevPort", strError, mstrColDevPort, mstrError) = False Then Throw New Exception(mstrError)
            'Set to default (strError = "") if absent in registry
            If strError <> "" Then
                ' A missing key yields Nothing in strError, and VB compares Nothing as equal to
                ' "", so the field is left as it is.
                mstrColDevPort = strError
            End If

            'Registry setting for Scan Type, which CD to use (Serial PC, USB or Serial IB)
            If LoadRegistryValue("ScanType", strError, mintScanType, mstrError) = False Then Throw New Exception(mstrError)
            'Set to default (strError = "") if absent in registry
            If strError <> "" Then
                ' Implicit String to Integer conversion. Stored text that is not a number throws
                ' here, and the method returns False with the conversion message.
                mintScanType = strError
            End If

            'Default path and file to use for .txt loads
            If LoadRegistryValue("CS3070PathFile", strError, mstrPathFileLoadCS3070, mstrError) = False Then Throw New Exception(mstrError)
            'Set to default (strError = "") if absent in registry
            If strError <> "" Then
                ' Same pattern: a stored path replaces the field, while an empty one keeps the
                ' field and records it as the new stored default.
                mstrPathFileLoadCS3070 = strError
            End If

            'Multiple item add setting
            If LoadRegistryValue("MultItemAdd", strError, mstrMultItemAdd, mstrError) = False Then Throw New Exception(mstrError)
            'Set to default (strError = "") if absent in registry
            If strError <> "" Then
                ' strError is reused across the four reads, but LoadRegistryValue assigns it on
                ' every call, so a value read for one name never carries into the next.
                mstrMultItemAdd = strError
            End If

            'Success
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function SaveCollectionDeviceSettings() As Boolean
        Dim strError As String = ""
        ' Writes the four values under the same names that LoadCollectionDeviceSettings reads.
        ' mintScanType is turned into decimal text before substitution, so for example 2 becomes
        ' "2" and is stored as "T".
        Try
            'Set defaults
            mstrMessage = ""

            'Registry setting for Scan Type, which CD to use (Port)
            If SetRegistryValueWithEncryption("ColDevPort", mstrColDevPort, mstrError) = False Then Throw New Exception(mstrError)

            'Registry setting for Scan Type, which CD to use (Serial PC, USB or Serial IB)
            If SetRegistryValueWithEncryption("ScanType", mintScanType, mstrError) = False Then Throw New Exception(mstrError)

            'Default path and file to use for .txt loads
            If SetRegistryValueWithEncryption("CS3070PathFile", mstrPathFileLoadCS3070, mstrError) = False Then Throw New Exception(mstrError)

            'Multiple item add setting
            If SetRegistryValueWithEncryption("MultItemAdd", mstrMultItemAdd, mstrError) = False Then Throw New Exception(mstrError)

            'Success
            mstrMessage = "Settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    Public Property strSheets() As String
        Get
            Return mstrSheets
        End Get
        Set(ByVal value As String)
            mstrSheets = value
        End Set
    End Property
    Public Property strVersions() As String
        Get
            Return mstrVersions
        End Get
        Set(ByVal value As String)
            mstrVersions = value
        End Set
    End Property

    Public Property intLastOrderNumber() As Integer
        Get
            ' Loads lazily, only while the number is zero or negative. If that read fails or
            ' finds no number above 0 (the stored default is -1), the value is fixed at 111111.
            If mintLastOrderNumber <= 0 Then
                If LoadDACordSettings() = False OrElse mintLastOrderNumber <= 0 Then
                    mintLastOrderNumber = 111111
                End If
            End If
            Return mintLastOrderNumber
        End Get
        Set(ByVal Value As Integer)
            ' Assigning here changes only memory; the number reaches the registry when
            ' SaveDACordSettings runs, either directly or through SaveSettings.
            mintLastOrderNumber = Value
        End Set
    End Property

    Public Function LoadDACordSettings() As Boolean
        'Convenience var
        Dim strError As String = ""

        ' Same read pattern as the collection device settings: the current mintLastOrderNumber is
        ' the default written back when the registry value is empty, and a non-empty stored value
        ' replaces it.
        Try
            'Set defaults
            mstrMessage = ""

            'Default last Item/Order number
            If LoadRegistryValue("LastOrderNumber", strError, mintLastOrderNumber, mstrError) = False Then Throw New Exception(mstrError)

            'Use the value loaded from the registry
            If strError <> "" Then
                ' Converts the decrypted text to Integer. For example, a stored "-R" decrypts to
                ' "-1" and sets the number to -1, which the intLastOrderNumber getter then
                ' replaces with 111111.
                mintLastOrderNumber = strError
            End If

            'Success
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function SaveDACordSettings() As Boolean
        'Convenience var
        Dim strError As String = ""

        ' Stores the number as decimal text through the substitution, so for example 111111 is
        ' written as "RRRRRR" under the substituted form of "LastOrderNumber".
        Try
            'Set defaults
            mstrMessage = ""

            'Save Last Item/Order number
            If SetRegistryValueWithEncryption("LastOrderNumber", mintLastOrderNumber, mstrError) = False Then Throw New Exception(mstrError)

            'Success
            mstrMessage = "Settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the decrypted stored value through pstrVD and reports only failure through its
    ''' Boolean. pstrDD is read but never assigned, so callers test pstrVD against "" to decide
    ''' whether to keep their field. The name and the default are both substituted before use, so
    ''' the registry holds substituted names and data.
    ''' </summary>
    Public Function LoadRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrDD As String, ByRef pstrError As String) As Boolean
        'Description... 
        'pstrVN (value name)
        'pstrVD (value data)
        'pstrDD (default data)

        'First we need to know if the value exists
        Dim strError As String = ""

        Try
            Dim strValueName As String
            Dim strValueData As String
            Dim strDefaultData As String

            'Registry encrypt the value name and the default date
            strValueName = RegistryEncrypt(pstrVN)
            strValueData = RegistryEncrypt(pstrVD)
            strDefaultData = RegistryEncrypt(pstrDD)

            ' Registry.GetValue returns the supplied "" when the value name is absent and Nothing
            ' when the key gstrHKEY itself does not exist; both cases are handled below.
            strValueData = Registry.GetValue(gstrHKEY, strValueName, "")

            ' Decryption runs before the Nothing check. For Nothing, DecryptNumbers fails inside
            ' its own Try, records the message in mstrError and hands Nothing back, so pstrVD
            ' becomes Nothing instead of raising an exception.
            pstrVD = RegistryDecrypt(strValueData)

            If strValueData Is Nothing Then
                ' Writing the substituted default creates the key if needed, so the next load
                ' finds a value.
                If SetRegistryValue(strValueName, strDefaultData, strError) = False Then Throw New Exception(strError)
                strValueData = strDefaultData
            ElseIf strValueData = "" Then
                ' An empty stored value is treated like a missing one, and the default is written
                ' over it.
                If SetRegistryValue(strValueName, strDefaultData, strError) = False Then Throw New Exception(strError)
                strValueData = strDefaultData
            Else
                strDefaultData = strValueData
            End If

            'Success
            Return True
        Catch ex As Exception
            ' Failures of the registry read or the default write are reported through pstrError
            ' with this prefix.
            strError = "LoadRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes pstrVN and pstrVD exactly as given, with no substitution; LoadRegistryValue passes a
    ''' name and data it has already substituted.
    ''' </summary>
    Public Function SetRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        'Description... 
        'pstrVN (value name)
        'pstrVD (value data)

        Dim strError As String = ""

        Try

            ' Registry.SetValue creates the key when it is missing and stores the String as a
            ' string value.
            Registry.SetValue(gstrHKEY, pstrVN, pstrVD)

            'Success
            Return True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writing counterpart of LoadRegistryValue: the name and the data both pass through
    ''' RegistryEncrypt, so for example the name "ScanType" is stored as "ZczjXolb".
    ''' </summary>
    Public Function SetRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        'Description... 
        'pstrVN (value name)
        'pstrVD (value data)

        Dim strError As String = ""

        Try
            Dim strValueName As String
            Dim strValueData As String

            'Registry encrypt the value name and the value data
            strValueName = RegistryEncrypt(pstrVN)
            strValueData = RegistryEncrypt(pstrVD)

            Registry.SetValue(gstrHKEY, strValueName, strValueData)

            'Success
            Return True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Bitwise registry entry encryption. ValueName and ValueData are both encoded using this.
    ''' </summary>
    ''' <param name="pstrValueName">String to be encoded.</param>
    ''' <returns>Encoded string.</returns>
    Private Function RegistryEncrypt(pstrValueName) As String
        ' The parameter is untyped, so a non-String argument is converted when passed to
        ' EncryptNumbers, and a failed conversion lands in this Catch. EncryptNumbers catches its
        ' own errors, so either way the caller gets a string back.
        Try
            Dim strValueName As String

            'Convenience var
            strValueName = pstrValueName

            'Return registry encrypted string
            Return EncryptNumbers(pstrValueName)
        Catch ex As Exception
            'Failed to encrypt, so return the original string
            mstrError = ex.Message
            Return pstrValueName
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of RegistryEncrypt, applied to the data read in LoadRegistryValue; on failure
    ''' the input comes back unchanged and mstrError holds the message.
    ''' </summary>
    Private Function RegistryDecrypt(pstrValueName) As String
        Try
            Dim strValueName As String

            'Convenience var
            strValueName = pstrValueName

            'Return registry decrypted string
            Return DecryptNumbers(pstrValueName)
        Catch ex As Exception
            'Failed to decrypt, so return the original string
            mstrError = ex.Message
            Return pstrValueName
        End Try
    End Function

    Private Function EncryptNumbers(ByVal pstr As String) As String

        'This sub uses VBDotNet code
        'Each letter, digit and listed symbol is replaced with another character
        'Other characters are kept as they are

        Try
            ' Maps each character through a fixed table. Upper-case letters go to the digits 1 to
            ' 9 or to other upper-case letters, and lower-case letters go to lower-case letters.
            ' Digits and the symbols space, dot, slash, backslash and colon go to upper-case
            ' letters or to ! @ # $ % ^, and those six symbols go to brackets, braces, bar and
            ' semicolon. V, c and q map to themselves, and "AB 1" becomes "12WR".
            Dim strWord As String = ""

            Dim varWord As Char()
            ' A Nothing input throws here and is caught below, which returns Nothing and sets
            ' mstrError.
            varWord = pstr.ToCharArray()
            For Each strChar As Char In varWord

                Select Case strChar
                    Case "A"c
                        strWord += "1"c
                    Case "B"c
                        strWord += "2"c
                    Case "C"c
                        strWord += "3"c
                    Case "D"c
                        strWord += "4"c
                    Case "E"c
                        strWord += "5"c
                    Case "F"c
                        strWord += "6"c
                    Case "G"c
                        strWord += "7"c
                    Case "H"c
                        strWord += "8"c
                    Case "I"c
                        strWord += "9"c
                    Case "J"c
                        strWord += "A"c
                    Case "K"c
                        strWord += "S"c
                    Case "L"c
                        strWord += "D"c
                    Case "M"c
                        strWord += "F"c
                    Case "N"c
                        strWord += "G"c
                    Case "O"c
                        strWord += "H"c
                    Case "P"c
                        strWord += "J"c
                    Case "Q"c
                        strWord += "K"c
                    Case "R"c
                        strWord += "L"c
                    Case "S"c
                        strWord += "Z"c
                    Case "T"c
                        strWord += "X"c
                    Case "U"c
                        strWord += "C"c
                    Case "V"c
                        strWord += "V"c
                    Case "W"c
                        strWord += "B"c
                    Case "X"c
                        strWord += "N"c
                    Case "Y"c
                        strWord += "M"c
                    Case "Z"c
                        strWord += "Q"c
                    Case "a"c
                        strWord += "z"c
                    Case "b"c
                        strWord += "x"c
                    Case "c"c
                        strWord += "c"c
                    Case "d"c
                        strWord += "v"c
                    Case "e"c
                        strWord += "b"c
                    Case "f"c
                        strWord += "n"c
                    Case "g"c
                        strWord += "m"c
                    Case "h"c
                        strWord += "a"c
                    Case "i"c
                        strWord += "s"c
                    Case "j"c
                        strWord += "d"c
                    Case "k"c
                        strWord += "f"c
                    Case "l"c
                        strWord += "g"c
                    Case "m"c
                        strWord += "h"c
                    Case "n"c
                        strWord += "j"c
                    Case "o"c
                        strWord += "k"c
                    Case "p"c
                        strWord += "l"c
                    Case "q"c
                        strWord += "q"c
                    Case "r"c
                        strWord += "w"c
                    Case "s"c
                        strWord += "e"c
                    Case "t"c
                        strWord += "r"c
                    Case "u"c
                        strWord += "t"c
                    Case "v"c
                        strWord += "y"c
                    Case "w"c
                        strWord += "u"c
                    Case "x"c
                        strWord += "i"c
                    Case "y"c
                        strWord += "o"c
                    Case "z"c
                        strWord += "p"c

                    Case " "c
                        strWord += "W"c
                    Case "."c
                        strWord += "E"c

                    Case "1"c
                        strWord += "R"c
                    Case "2"c
                        strWord += "T"c
                    Case "3"c
                        strWord += "Y"c
                    Case "4"c
                        strWord += "U"c
                    Case "5"c
                        strWord += "I"c
                    Case "6"c
                        strWord += "O"c
                    Case "7"c
                        strWord += "P"c
                    Case "8"c
                        strWord += "!"c
                    Case "9"c
                        strWord += "@"c
                    Case "0"c
                        strWord += "#"c
                    Case "/"c
                        strWord += "$"c
                    Case "\"c
                        strWord += "%"c
                    Case ":"c
                        strWord += "^"c

                        'Punctuation
                    Case "!"c
                        strWord += "["c
                    Case "@"c
                        strWord += "]"c
                    Case "#"c
                        strWord += "{"c
                    Case "$"c
                        strWord += "}"c
                    Case "%"c
                        strWord += "|"c
                    Case "^"c
                        strWord += ";"c

                    ' Every character appends exactly one character, so the output always has the
                    ' same length as the input, and characters such as '-' or '_' pass through
                    ' untouched.
                    Case Else
                        'Keep the character unchanged
                        strWord += strChar
                End Select
            Next
            Return strWord
        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try
    End Function

    Private Function DecryptNumbers(ByVal pstr As String) As String
        'This sub uses VBDotNet code
        'Reverses the character replacement done by EncryptNumbers
        'Other characters are kept as they are

        Try
            ' Inverse lookup of the EncryptNumbers table, one character in and one out, so for
            ' example "12WR" decodes to "AB 1".
            Dim strWord As String = ""

            Dim varWord As Char()
            varWord = pstr.ToCharArray()
            For Each strChar As Char In varWord

                Select Case strChar
                    Case "1"c
                        strWord += "A"c
                    Case "2"c
                        strWord += "B"c
                    Case "3"c
                        strWord += "C"c
                    Case "4"c
                        strWord += "D"c
                    Case "5"c
                        strWord += "E"c
                    Case "6"c
                        strWord += "F"c
                    Case "7"c
                        strWord += "G"c
                    Case "8"c
                        strWord += "H"c
                    Case "9"c
                        strWord += "I"c
                    Case "A"c
                        strWord += "J"c
                    Case "S"c
                        strWord += "K"c
                    Case "D"c
                        strWord += "L"c
                    Case "F"c
                        strWord += "M"c
                    Case "G"c
                        strWord += "N"c
                    Case "H"c
                        strWord += "O"c
                    Case "J"c
                        strWord += "P"c
                    Case "K"c
                        strWord += "Q"c
                    Case "L"c
                        strWord += "R"c
                    Case "Z"c
                        strWord += "S"c
                    Case "X"c
                        strWord += "T"c
                    Case "C"c
                        strWord += "U"c
                    Case "V"c
                        strWord += "V"c
                    Case "B"c
                        strWord += "W"c
                    Case "N"c
                        strWord += "X"c
                    Case "M"c
                        strWord += "Y"c
                    Case "Q"c
                        strWord += "Z"c
                    Case "z"c
                        strWord += "a"c
                    Case "x"c
                        strWord += "b"c
                    Case "c"c
                        strWord += "c"c
                    Case "v"c
                        strWord += "d"c
                    Case "b"c
                        strWord += "e"c
                    Case "n"c
                        strWord += "f"c
                    Case "m"c
                        strWord += "g"c
                    Case "a"c
                        strWord += "h"c
                    Case "s"c
                        strWord += "i"c
                    Case "d"c
                        strWord += "j"c
                    Case "f"c
                        strWord += "k"c
                    Case "g"c
                        strWord += "l"c
                    Case "h"c
                        strWord += "m"c
                    Case "j"c
                        strWord += "n"c
                    Case "k"c
                        strWord += "o"c
                    Case "l"c
                        strWord += "p"c
                    Case "q"c
                        strWord += "q"c
                    Case "w"c
                        strWord += "r"c
                    Case "e"c
                        strWord += "s"c
                    Case "r"c
                        strWord += "t"c
                    Case "t"c
                        strWord += "u"c
                    Case "y"c
                        strWord += "v"c
                    Case "u"c
                        strWord += "w"c
                    Case "i"c
                        strWord += "x"c
                    Case "o"c
                        strWord += "y"c
                    Case "p"c
                        strWord += "z"c

                    Case "W"c
                        strWord += " "c
                    Case "E"c
                        strWord += "."c

                    Case "R"c
                        strWord += "1"c
                    Case "T"c
                        strWord += "2"c
                    Case "Y"c
                        strWord += "3"c
                    Case "U"c
                        strWord += "4"c
                    Case "I"c
                        strWord += "5"c
                    Case "O"c
                        strWord += "6"c
                    Case "P"c
                        strWord += "7"c
                    Case "!"c
                        strWord += "8"c
                    Case "@"c
                        strWord += "9"c
                    Case "#"c
                        strWord += "0"c
                    Case "$"c
                        strWord += "/"c
                    Case "%"c
                        strWord += "\"c
                    Case "^"c
                        strWord += ":"c

                        'Punctuation
                    Case "["c
                        strWord += "!"c
                    Case "]"c
                        strWord += "@"c
                    Case "{"c
                        strWord += "#"c
                    Case "}"c
                        strWord += "$"c
                    Case "|"c
                        strWord += "%"c
                    Case ";"c
                        strWord += "^"c

                    Case Else
                        'Keep the character unchanged
                        strWord += strChar
                End Select
            Next
            Return strWord
        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try
    End Function

    Public ReadOnly Property strPDFFilename() As String
        Get
            Return mstrPDFFilename
        End Get
    End Property
    Public ReadOnly Property strPDFOrder() As String
        Get
            Return mstrPDFOrder
        End Get
    End Property
    Public Property strPDFLabel() As String
        Get
            Return mstrPDFLabel
        End Get
        Set(ByVal value As String)
            mstrPDFLabel = value
        End Set
    End Property
    ''' <summary>
    ''' Created on first read, so SetFont, SetBrush and the drawing methods reach a report object
    ''' through this property; assigning Nothing makes the next read create a fresh one.
    ''' </summary>
    Public Property objPDF() As clsPDFReport2
        Get
            If mobjPDF Is Nothing Then
                mobjPDF = New clsPDFReport2
            End If
            Return mobjPDF
        End Get
        Set(ByVal value As clsPDFReport2)
            mobjPDF = value
        End Set
    End Property
    ''' <summary>
    ''' Also created on first read, but SetImage, SetText, SetLine and SetBox use mobjPDFData
    ''' directly. This getter or the setter must therefore run before them; otherwise Count throws,
    ''' and they return False with the message in mstrError.
    ''' </summary>
    Public Property objPDFData() As clsPDFData2
        Get
            If mobjPDFData Is Nothing Then
                mobjPDFData = New clsPDFData2
            End If
            Return mobjPDFData
        End Get
        Set(ByVal value As clsPDFData2)
            mobjPDFData = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces objPDF.objFont with a new Font instead of changing the current one, so items
    ''' already added keep the font they captured. Bold is the only style offered, and the integer
    ''' size becomes the em size in points; a size of zero or less makes Font throw, and the method
    ''' returns False.
    ''' </summary>
    Public Function SetFont(ByVal pstrFontName As String, ByVal pintFontSize As Integer, ByVal pblnBold As Boolean) As Boolean
        Try
            If pblnBold = True Then
                objPDF.objFont = New System.Drawing.Font(pstrFontName, pintFontSize, System.Drawing.FontStyle.Bold)
            Else
                objPDF.objFont = New System.Drawing.Font(pstrFontName, pintFontSize)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stores the brush reference itself, so changes a caller later makes to that brush object
    ''' affect every item that captured it.
    ''' </summary>
    Public Function SetBrush(ByVal pbrush As System.Drawing.Brush) As Boolean
        Try
            objPDF.objBrush = pbrush
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Image items take no font or brush. intIndex is the 1-based position the new item will have,
    ''' so with three items already present the new one gets 4.
    ''' </summary>
    Public Function SetImage(ByVal pimage As System.Drawing.Image, ByVal pintPage As Integer, ByVal psngX As Single, ByVal psngY As Single) As Boolean
        Try
            'Set the data object properties
            Dim objPDFDataItem As New clsPDFDataItem2
            objPDFDataItem.intIndex = mobjPDFData.Count + 1
            objPDFDataItem.inteType = clsPDFReport2.enumLineType.inteLogo
            objPDFDataItem.imgImage = pimage
            objPDFDataItem.intPage = pintPage
            objPDFDataItem.sngPosX = psngX
            objPDFDataItem.sngPosY = psngY
            'Add the data item to the collection
            mobjPDFData.Add(objPDFDataItem)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Captures the current objPDF.objFont and objBrush, so SetFont and SetBrush must be called
    ''' before SetText to get the style wanted. pstrAlign is stored as given, without any check.
    ''' </summary>
    Public Function SetText(ByVal pstr As String, ByVal pintPage As Integer, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        Try
            'Set the data object properties
            Dim objPDFDataItem As New clsPDFDataItem2
            objPDFDataItem.intIndex = mobjPDFData.Count + 1
            objPDFDataItem.inteType = clsPDFReport2.enumLineType.inteText
            objPDFDataItem.strText = pstr
            objPDFDataItem.intPage = pintPage
            objPDFDataItem.sngPosX = psngX
            objPDFDataItem.sngPosY = psngY
            objPDFDataItem.sngWidth = psngWidth
            objPDFDataItem.sngHeight = psngHeight
            objPDFDataItem.strAlign = pstrAlign
            objPDFDataItem.objFont = objPDF.objFont
            objPDFDataItem.objBrush = objPDF.objBrush
            'Add the data item to the collection
            mobjPDFData.Add(objPDFDataItem)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stores geometry and the current style just as SetText does, with fixed text in place of
    ''' caller text; the type inteLine marks the item as a line.
    ''' </summary>
    Public Function SetLine(ByVal pintPage As Integer, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        Try
            'Set the data object properties
            Dim objPDFDataItem As New clsPDFDataItem2
            objPDFDataItem.intIndex = mobjPDFData.Count + 1
            objPDFDataItem.inteType = clsPDFReport2.enumLineType.inteLine
            objPDFDataItem.strText = "Draw a Line"
            objPDFDataItem.intPage = pintPage
            objPDFDataItem.sngPosX = psngX
            objPDFDataItem.sngPosY = psngY
            objPDFDataItem.sngWidth = psngWidth
            objPDFDataItem.sngHeight = psngHeight
            objPDFDataItem.objFont = objPDF.objFont
            objPDFDataItem.objBrush = objPDF.objBrush
            'Add the data item to the collection
            mobjPDFData.Add(objPDFDataItem)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as SetLine apart from the type inteBox and its fixed text.
    ''' </summary>
    Public Function SetBox(ByVal pintPage As Integer, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        Try
            'Set the data object properties
            Dim objPDFDataItem As New clsPDFDataItem2
            objPDFDataItem.intIndex = mobjPDFData.Count + 1
            objPDFDataItem.inteType = clsPDFReport2.enumLineType.inteBox
            objPDFDataItem.strText = "Draw a Box"
            objPDFDataItem.intPage = pintPage
            objPDFDataItem.sngPosX = psngX
            objPDFDataItem.sngPosY = psngY
            objPDFDataItem.sngWidth = psngWidth
            objPDFDataItem.sngHeight = psngHeight
            objPDFDataItem.objFont = objPDF.objFont
            objPDFDataItem.objBrush = objPDF.objBrush
            'Add the data item to the collection
            mobjPDFData.Add(objPDFDataItem)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
