' Wraps a VB Collection of order lines and keeps a running text log of every call. The constructor
' creates the collection and increments a shared counter in objSettings. Add, Remove and Item then
' act on the collection, catching each failure into strError and the log instead of throwing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class clsLANTAZOOrderLines

	Private mstrError As String = ""

	Private mstrMessage As String = ""

	Private mstrLog As String = ""

	Private mcol As Collection

	Public Property strError() As String
		Get
			strError = mstrError
		End Get
		Set(ByVal value As String)
			mstrError = value
		End Set
	End Property

	Public Property strMessage() As String
		Get
			strMessage = mstrMessage
		End Get
		Set(ByVal value As String)
			mstrMessage = value
		End Set
	End Property

	Public Property strLog() As String
		Get
			strLog = mstrLog
		End Get
		Set(ByVal value As String)
			mstrLog = value
		End Set
	End Property

	Public Sub ClearLog()

		Try
			mstrLog = ""
		Catch ex As Exception
			mstrError = ex.Message
		End Try
	End Sub

	Private Sub AddToLog(ByVal pstrMessage)

		Try
			' Each entry ends with CR LF, and the log keeps growing until ClearLog is called.
			mstrLog = mstrLog + (pstrMessage & vbCrLf)
		Catch ex As Exception
			mstrError = ex.Message
		End Try
	End Sub

	Public Sub New()
		MyBase.New()

		Try
			ClearLog()
			AddToLog("clsLANTAZOOrderLines : New.")

			objSettings.intOrdLinesInstance = objSettings.intOrdLinesInstance + 1
			If mcol Is Nothing Then
				AddToLog("...create new collection.")
				mcol = New Collection()
			End If
		Catch ex As Exception
			AddToLog("***" & ex.Message)
		End Try
	End Sub

	Public Sub Cleanup()

		Try
			AddToLog("clsLANTAZOOrderLines : Cleanup")
			If Not mcol Is Nothing Then
				AddToLog("...lines: " & CStr(mcol.Count))
				mcol.Clear()
				AddToLog("...collection cleared: " & CStr(mcol.Count))
			End If
		Catch ex As Exception
			AddToLog("***" & ex.Message)
		End Try
	End Sub

	Public Function Add(ByVal pobj As clsLANTAZOOrderLine) As clsLANTAZOOrderLine
		'Try to add the object
		Try
			' Reading pobj.objItem creates an item if none exists. If pobj is Nothing, the call
			' fails here, before anything is inserted.
			AddToLog("...Added: " & pobj.objItem.strCatNo & " " & pobj.mstrItemNo)
			mcol.Add(pobj)
			Add = pobj
		Catch ex As Exception
			mstrError = "***Add-" & ex.Message
			AddToLog(mstrError)
			' The same object is returned on success and failure, so callers must check strError.
			' No successful call resets it.
			Add = pobj
		End Try
	End Function

	Public Function Count() As Long

		Count = mcol.Count
	End Function

	Public Function Remove(ByVal pintIndex As Integer) As Boolean

		'Try to remove object from collection
		Try
			AddToLog("...Remove: " & CStr(pintIndex))
			' Collection indices start at 1, and the lines after the removed one shift down.
			mcol.Remove(pintIndex)
			Remove = True
		Catch ex As Exception
			mstrError = "***Remove-" & ex.Message
			AddToLog(mstrError)
			Remove = False
		End Try
	End Function

	Public Function Item(ByVal pintIndex As Integer) As clsLANTAZOOrderLine

		'Try to get the object
		Try
			AddToLog("...Line: " & CStr(pintIndex))
			Item = mcol.Item(pintIndex)
		Catch ex As Exception
			mstrError = "***Line-" & ex.Message
			AddToLog(mstrError)
			' A bad index returns a fresh empty line instead of Nothing.
			Item = New clsLANTAZOOrderLine
		End Try
	End Function
End Class
