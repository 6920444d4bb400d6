' Holds one fixed-width order line as pairs of a text field and its declared width, plus a numeric
' price and a linked item. The declared widths add up to 37 characters. The code shown only stores
' these values and does no slicing or padding itself.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class clsLANTAZOOrderLine

	Public mstrError As String = ""

	Public mstrOrderNumber As String = strNull

	Public mintOrderNumberLength As Integer = 6

	Public mstrRcdType As String = strNull

	Public mintRcdTypeLength As Integer = 1

	Public mstrItemNo As String = strNull

	Public mintItemNoLength As Integer = 6

	Public mstrFiller As String = strNull

	Public mintFillerLength As Integer = 7

	Public mstrQty As String = strNull

	Public mintQtyLength As Integer = 3

	Public mstrSign As String = strNull

	Public mintSignLength As Integer = 1

	Public mstrUnit As String = strNull

	Public mintUnitLength As Integer = 1

	Public mstrUM As String = strNull

	Public mintUMLength As Integer = 3

	Public mstrZeroes As String = strNull

	Public mintZeroesLength As Integer = 2

	Public mstrPrice As String = strNull

	Public mintPriceLength As Integer = 5

	Public mstrBlank As String = strNull

	Public mintBlankLength As Integer = 1

	Public mstrCReason As String = strNull

	Public mintCReasonLength As Integer = 1

	''' <summary>
	''' Kept apart from the text field mstrPrice, and nothing here converts between the two.
	''' </summary>
	Public msngPrice As Single = 0
	Private mobjItem As clsLANTAZOItem

	Public Property objItem() As clsLANTAZOItem
		Get
			' Because the item is created on first read, the getter never returns Nothing, even
			' after Nothing is assigned. Add in the collection class relies on this when it logs
			' strCatNo.
			If mobjItem Is Nothing Then mobjItem = New clsLANTAZOItem
			objItem = mobjItem
		End Get
		Set(ByVal pobjNew As clsLANTAZOItem)
			mobjItem = pobjNew
		End Set
	End Property
End Class
