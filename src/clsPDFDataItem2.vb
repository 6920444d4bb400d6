' Holds the settings for one entry to place on a PDF page: its kind, page number, position, size,
' alignment, text, image, font and brush. Each setting is a plain get/set property with no range
' or null checks. All defaults come from the field initializers, which is why the constructor body
' is empty.
Option Strict Off
Option Explicit On

Imports System.Drawing
Public Class clsPDFDataItem2

    ''' <summary>
    ''' Starts at 1, matching the fallback item clsPDFData2 returns when a lookup fails.
    ''' </summary>
    Private mintIndex As Integer = 1
    Public Property intIndex() As Integer
        Get
            intIndex = mintIndex
        End Get
        Set(ByVal Value As Integer)
            mintIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Values 0 to 3 name the kinds of entry; inteCount, at 4, is one past the last kind.
    ''' </summary>
    Private Enum enumType
        inteText = 0
        inteImage = 1
        inteLine = 2
        inteBox = 3
        inteCount
    End Enum

    Private minteType As enumType = enumType.inteText
    ''' <summary>
    ''' Exposed as Integer and converted implicitly under Option Strict Off, so any integer,
    ''' including ones outside 0 to 3, is stored without complaint.
    ''' </summary>
    Public Property inteType() As Integer
        Get
            inteType = minteType
        End Get
        Set(ByVal Value As Integer)
            minteType = Value
        End Set
    End Property

    ''' <summary>
    ''' Image, Font and Brush start as Nothing and must be set before any code that draws with them;
    ''' assignment stores the reference given.
    ''' </summary>
    Private mimgImage As Image
    Public Property imgImage() As Image
        Get
            imgImage = mimgImage
        End Get
        Set(ByVal Value As Image)
            mimgImage = Value
        End Set
    End Property

    Private mstrBCType As String = ""
    Public Property strBCType() As String
        Get
            strBCType = mstrBCType
        End Get
        Set(ByVal Value As String)
            mstrBCType = Value
        End Set
    End Property

    Private mstrText As String = ""
    Public Property strText() As String
        Get
            strText = mstrText
        End Get
        Set(ByVal Value As String)
            mstrText = Value
        End Set
    End Property

    ''' <summary>
    ''' The page number defaults to 1, the first page counted by clsPDFData2.
    ''' </summary>
    Private mintPage As Integer = 1
    Public Property intPage() As Integer
        Get
            intPage = mintPage
        End Get
        Set(ByVal Value As Integer)
            mintPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Position and size all default to 0, so an entry whose fields are never set sits at the
    ''' origin with no extent.
    ''' </summary>
    Private msngPosX As Single = 0
    Public Property sngPosX() As Single
        Get
            sngPosX = msngPosX
        End Get
        Set(ByVal Value As Single)
            msngPosX = Value
        End Set
    End Property

    Private msngPosY As Single = 0
    Public Property sngPosY() As Single
        Get
            sngPosY = msngPosY
        End Get
        Set(ByVal Value As Single)
            msngPosY = Value
        End Set
    End Property


    Private msngWidth As Single = 0
    Public Property sngWidth() As Single
        Get
            sngWidth = msngWidth
        End Get
        Set(ByVal Value As Single)
            msngWidth = Value
        End Set
    End Property


    Private msngHeight As Single = 0
    Public Property sngHeight() As Single
        Get
            sngHeight = msngHeight
        End Get
        Set(ByVal Value As Single)
            msngHeight = Value
        End Set
    End Property


    ''' <summary>
    ''' The alignment defaults to "L"; the setter accepts any string without validation.
    ''' </summary>
    Private mstrAlign As String = "L"
    Public Property strAlign() As String
        Get
            strAlign = mstrAlign
        End Get
        Set(ByVal Value As String)
            mstrAlign = Value
        End Set
    End Property

    Private mobjFont As Font
    Public Property objFont() As Font
        Get
            objFont = mobjFont
        End Get
        Set(ByVal Value As Font)
            mobjFont = Value
        End Set
    End Property

    Private mobjBrush As Brush
    Public Property objBrush() As Brush
        Get
            objBrush = mobjBrush
        End Get
        Set(ByVal Value As Brush)
            mobjBrush = Value
        End Set
    End Property

    Public Sub New()


    End Sub


End Class
