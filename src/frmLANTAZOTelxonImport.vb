' Reads order data from a collection device over a serial port, shows the parsed orders in two
' grids, and on OK writes each order as a fixed-width .ORD text file in the local export folder.
' Opening the port in ReceiveDataTelxon passes whatever text OpenCom leaves in its error argument
' to ProcessTelxonMessage. That method cuts out each #...! segment and hands it to ProcessOrders,
' a character-by-character parser whose field flags and values live in form-level fields. OK first
' closes the port, then SaveOrder builds one file per header row from CreateNewOrderFilename,
' CreateWarehouseRecord, CreateHeaderRecord and CreateDetailRecord, and the settings are saved
' only after every row succeeds. mstrError carries the latest error text between these methods.
Option Strict Off
Option Explicit On
Imports System.IO

Public Class frmLANTAZOTelxonImport
   ''' <summary>
   ''' Last error text; SaveOrder sets it and OK_Button shows it when a save fails, so it must be
   ''' assigned before SaveOrder returns False.
   ''' </summary>
   Private mstrError As String = ""
   ''' <summary>
   ''' Evaluated when the form is constructed, so the settings object must already be loaded. Val
   ''' reads only a leading number, so "3" gives 3 while "COM3" or an empty setting gives 0, which
   ''' Load rejects as an invalid port.
   ''' </summary>
   Private mlngCommPort As Long = Val(objSettings.strColDevPort)
   Private mclsTelxon As New clsTelxon
   Private mstrTelxonData As String = ""
   ''' <summary>
   ''' Counts how many times the port has been opened; each open copies it into the new connection
   ''' object's intVersion.
   ''' </summary>
   Private mintVersion As Integer = 0

   ''' <summary>
   ''' Parser state for ProcessOrders: each flag says which field the current characters are
   ''' appended to. Each marker letter calls SetAllToFalse before raising its own flag, so at most
   ''' one flag is True at a time. The strings keep their last value, even between calls, until
   ''' their own marker appears again.
   ''' </summary>
   Private mblnVersion As Boolean = False
   Private mstrVerison As String = ""
   Private mblnSalesrep As Boolean = False
   Private mstrSalesrep As String = ""
   Private mblnCustomer As Boolean = False
   Private mstrCustomer As String = ""
   Private mblnRoute As Boolean = False
   Private mstrRoute As String = ""
   Private mblnOrdMsg As Boolean = False
   Private mstrOrdMsg As String = ""
   Private mblnItem As Boolean = False
   Private mstrItem As String = ""
   Private mblnQty As Boolean = False
   Private mstrQty As String = ""
   ''' <summary>
   ''' Name of the last order file built by SaveOrder.
   ''' </summary>
   Private mstrNewFileName As String = ""

   ''' <summary>
   ''' The first block reports setup errors on the message label in red. The second rejects a zero
   ''' port and otherwise opens the port at once, so data is received as soon as the form loads;
   ''' failures there are shown in a message box.
   ''' </summary>
   Private Sub frmLANTAZOTelxonImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         Dim clsControls As New clsSELTAVOControls(Me)

         InitTabletEvents()
      Catch ex As Exception
         mstrError = ex.Message
         strMessage(mstrError, 1)
      End Try

      Try
         If mlngCommPort = 0 Then
            mstrError = "Not a valid port, check your collection device settings from the maintenance menu"
            Throw New Exception(mstrError)
         End If

         If mclsTelxon IsNot Nothing Then
            mclsTelxon = Nothing
         End If

         mclsTelxon = New clsTelxon
         With mclsTelxon
            .intVersion += 1
         End With
         ReceiveDataTelxon()

      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
   End Sub

   ''' <summary>
   ''' Starts a fresh connection: clears the message list, replaces the connection object,
   ''' increments mintVersion and copies it in, then opens the configured port. Whatever text
   ''' OpenCom returns through pErr is parsed before the timer is enabled and the button reads
   ''' Close. The cursor goes back to the arrow on both success and failure.
   ''' </summary>
   Private Sub ReceiveDataTelxon()
      Try
         Me.Cursor = Cursors.WaitCursor
         lbxCommMessages.Items.Clear()
         mstrTelxonData = ""
         If mclsTelxon IsNot Nothing Then
            mclsTelxon = Nothing
         End If

         mclsTelxon = New clsTelxon
         mintVersion += 1
         mclsTelxon.intVersion = mintVersion
         Dim pErr As String = ""
         mclsTelxon.OpenCom(mlngCommPort, pErr)
         ProcessTelxonMessage(pErr)
         Timer1.Enabled = True
         BtnOpenClose.Text = "Close"
         Me.Cursor = Cursors.Arrow
      Catch ex As Exception
         Me.Cursor = Cursors.Arrow
         mstrError = ex.Message
         MsgBox(ex.Message)
      End Try
   End Sub

   ''' <summary>
   ''' Reverse of ReceiveDataTelxon: stops the timer first, closes the port, lists any text CloseCom
   ''' returns and sets the button back to Open. The grids already parsed are left as they are.
   ''' </summary>
   Private Sub ClearDataTelxon()
      Try
         Dim pError As String = ""
         Timer1.Enabled = False
         mclsTelxon.CloseCom(pError)
         ProcessTelxonMessage(pError)
         BtnOpenClose.Text = "Open"
         mstrTelxonData = ""
      Catch ex As Exception
         mstrError = ex.Message
         MsgBox(ex.Message)
      End Try
   End Sub

   Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
   End Sub

   ''' <summary>
   ''' Splits the text on ^ and lists each piece. A piece holding both # and ! is cut from the # up
   ''' to but not including the !, listed after a blank line and parsed as orders. For
   ''' "abc^x#S12C34!y", "abc" is listed as is and "#S12C34" goes to ProcessOrders; a piece without
   ''' both markers is only listed.
   ''' </summary>
   Private Sub ProcessTelxonMessage(ByVal pstrMessage As String)
      Try
         Dim aryData() As String = pstrMessage.Split("^")
         Dim strData As String = ""
         Dim intStart As Integer = -1
         Dim intFinis As Integer = -1

         For I As Int16 = 0 To aryData.Count() - 1
            strData = aryData(I)
            intStart = strData.IndexOf("#")
            intFinis = strData.IndexOf("!")
            ' If the ! comes before the #, the length is negative, Substring throws, and the Catch
            ' reports it and skips the remaining pieces.
            If intStart >= 0 And intFinis >= 0 Then
               lbxCommMessages.Items.Add("")
               lbxCommMessages.Items.Add(strData.Substring(intStart, intFinis - intStart))
               ProcessOrders(strData.Substring((intStart), intFinis - intStart))
            Else
               lbxCommMessages.Items.Add(strData)
            End If
         Next


      Catch ex As Exception
         MsgBox(ex.Message)
      End Try

   End Sub

   Private Sub ProcessOrders(ByVal pstrLine As String)
      Try
         Dim dtHdr As New DataTable
         dtHdr.Columns.Add("Index")
         dtHdr.Columns.Add("Salesrep")
         dtHdr.Columns.Add("Customer")
         dtHdr.Columns.Add("Route")
         dtHdr.Columns.Add("Message")

         dgOrdHdr.DataSource = dtHdr
         Dim dtLin As New DataTable
         dtLin.Columns.Add("Index")
         dtLin.Columns.Add("LineIndex")
         dtLin.Columns.Add("Item")
         dtLin.Columns.Add("Quantity")

         ' intIndex numbers headers from 1 and ties each line to the latest header. intLineIndex
         ' starts at 1 and keeps counting across all orders in the segment rather than restarting
         ' per header.
         Dim intIndex As Integer = 0
         Dim intLineIndex As Integer = 1
         Dim pdr As DataRow
         Dim astrLine() As Char = pstrLine.ToCharArray
         ' Makes sure a header row exists before the first item even when no message was sent. The
         ' first header row from either path clears it and nothing sets it back to True, so later
         ' orders in the same segment get a header only from an M field closed by &.
         Dim bAddNeeded As Boolean = True

         For I As Integer = 0 To astrLine.Count() - 1
            Select Case astrLine(I)
               Case "!", "#"
                  Call SetAllToFalse()
                  Continue For

               Case "&" 'ends stuff
                  ' An & closing a message writes a header row from the current salesrep, customer
                  ' and route values. An & closing a quantity writes a line for the current
                  ' header, and an & after any other field only closes it.
                  If mblnOrdMsg Then
                     intIndex += 1
                     pdr = dtHdr.NewRow
                     pdr("Index") = intIndex
                     pdr("Salesrep") = mstrSalesrep
                     pdr("Customer") = mstrCustomer
                     pdr("Route") = mstrRoute
                     pdr("Message") = mstrOrdMsg
                     dtHdr.Rows.Add(pdr)
                     bAddNeeded = False

                  ElseIf mblnQty Then
                     pdr = dtLin.NewRow
                     pdr("Index") = intIndex
                     pdr("LineIndex") = intLineIndex
                     pdr("Item") = mstrItem
                     pdr("Quantity") = mstrQty
                     dtLin.Rows.Add(pdr)
                     intLineIndex += 1
                  End If

                  Call SetAllToFalse()
                  Continue For

               Case "V" 'starts version
                  ' Inside an open message the marker letters are text: Exit Select skips the
                  ' Continue For, so the letter is appended to the message. A message therefore
                  ' ends only at &, # or !.
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrVerison = ""
                  mblnVersion = True
                  Continue For

               Case "S" 'starts salesrep
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrSalesrep = ""
                  mblnSalesrep = True
                  Continue For

               Case "R" 'starts route
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrRoute = ""
                  mblnRoute = True
                  Continue For

               Case "C" 'starts customer
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrCustomer = ""
                  mblnCustomer = True
                  Continue For

               Case "M" 'starts msg
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrOrdMsg = ""
                  mblnOrdMsg = True
                  Continue For

               Case "I" 'starts item code
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If

                  ' When no message came first, the header takes whatever salesrep, customer,
                  ' route and message values are current, including ones left over from an earlier
                  ' call.
                  If bAddNeeded Then
                     bAddNeeded = False
                     intIndex += 1
                     pdr = dtHdr.NewRow
                     pdr("Index") = intIndex
                     pdr("Salesrep") = mstrSalesrep
                     pdr("Customer") = mstrCustomer
                     pdr("Route") = mstrRoute
                     pdr("Message") = mstrOrdMsg
                     dtHdr.Rows.Add(pdr)
                  End If

                  Call SetAllToFalse()
                  mstrItem = ""
                  mblnItem = True
                  Continue For

               Case "Q" 'starts quanity
                  If mblnOrdMsg = True Then
                     Exit Select
                  End If
                  Call SetAllToFalse()
                  mstrQty = ""
                  mblnQty = True
                  Continue For

            End Select


            ' Only the field whose flag is up receives the character. Because marker letters start
            ' fields, a letter such as S inside an item code or salesrep value opens a new field
            ' instead of being stored.
            If mblnVersion Then
               mstrVerison &= astrLine(I)

            End If

            If mblnSalesrep Then
               mstrSalesrep &= astrLine(I)
            End If

            If mblnRoute Then
               mstrRoute &= astrLine(I)
            End If

            If mblnCustomer Then
               mstrCustomer &= astrLine(I)

            End If

            If mblnOrdMsg Then
               mstrOrdMsg &= astrLine(I)

            End If

            If mblnItem Then
               mstrItem &= astrLine(I)

            End If

            If mblnQty Then
               mstrQty &= astrLine(I)
            End If

         Next

         dgOrdHdr.DataSource = dtHdr
         dgOrdLines.DataSource = dtLin

      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
   End Sub

   ''' <summary>
   ''' Clears only the flags, leaving the collected strings in place for the rows still to be
   ''' written.
   ''' </summary>
   Private Sub SetAllToFalse()
      Try
         mblnVersion = False
         mblnSalesrep = False
         mblnRoute = False
         mblnCustomer = False
         mblnOrdMsg = False
         mblnItem = False
         mblnQty = False

      Catch ex As Exception
      End Try
   End Sub

   Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
      Try

         ' The port is closed before any files are written. If an order cannot be saved, the
         ' error is shown and the form stays open.
         If mclsTelxon.isClosed(mstrError) Then
         Else
            mclsTelxon.CloseCom(mstrError)

         End If

         ' Files saved before a failing row stay on disk, and in that case the settings, including
         ' the order counter already advanced for them, are not saved. Any exception in this
         ' handler is swallowed and the form stays open.
         For I As Integer = 0 To dgOrdHdr.Rows.Count() - 1
            Dim pdr As DataGridViewRow = dgOrdHdr.Rows(I)
            If Not SaveOrder(pdr) Then
               MsgBox(mstrError)
               Exit Sub
            End If

         Next
         objSettings.SaveDACordSettings()

         Me.DialogResult = System.Windows.Forms.DialogResult.OK
         Close()

      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' Builds one order file: the filename, then a warehouse record, a header record from the grid
   ''' row, and the detail records whose Index matches the row's Index, written over any existing
   ''' file of that name. Returns False only when an exception escapes, with its message in
   ''' mstrError. Otherwise it returns True and leaves a status text in mstrError.
   ''' </summary>
   Public Function SaveOrder(ByVal pdr As DataGridViewRow) As Boolean
      Try
         Dim intOrderLineCount As Integer
         Dim strFileLocalPath As String
         Dim strExportData As String

         'write out the field data to the order
         mstrNewFileName = CreateNewOrderFilename(pdr)
         strFileLocalPath = objSettings.strLocalExportPath
         Dim strFullPath As String = strFileLocalPath & IO.Path.DirectorySeparatorChar & mstrNewFileName
         strExportData = ""

         'Check to see if the Folder exists before writing to it. if it does not exist create the folder
         If Not System.IO.Directory.Exists(strFileLocalPath) Then
            System.IO.Directory.CreateDirectory(strFileLocalPath)
         End If

         'now check to see if the file existes in the folder and if it does, delete it.
         If System.IO.File.Exists(strFullPath) = True Then
            System.IO.File.Delete(strFullPath)
         End If

         'Create the file and write to it. Close the file once it is written
         strExportData = CreateWarehouseRecord()
         strExportData &= CreateHeaderRecord(pdr)

         ' The header row's Index is the order number ProcessOrders gave it, and it selects that
         ' order's lines from the lines grid.
         intOrderLineCount = pdr.Cells("Index").Value
         strExportData &= CreateDetailRecord(intOrderLineCount, dgOrdLines)

         If strExportData.Length = 0 Then
            mstrError = "Order could not be created."
         Else
            System.IO.File.WriteAllText(strFullPath, strExportData)
            mstrError = "Order was saved but not sent."
         End If
         Return True

      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Builds a 26-character name when the customer fits six characters: H, six-digit customer,
   ''' six-digit order number, O, the fixed 999 and 99999, then .ORD. Example: customer 123 with a
   ''' last order of 41 gives "H000123000042O99999999.ORD" and leaves the counter at 42. If anything
   ''' throws, the name built so far is returned and the error is stored.
   ''' </summary>
   Private Function CreateNewOrderFilename(ByVal pdr As DataGridViewRow) As String
      Dim fName As String = ""
      Dim strData As String = ""
      Try

         'Start the new filename with an H to signify that it came fromt eh Hand held device
         fName &= "H"

         'Add the Customer number to the file name as the next 6 characters in a name.
         Try
            strData = pdr.Cells("Customer").Value
         Catch ex As Exception
            strData = objSettings.strCustNo
         End Try

         ' Shorter values are left-padded with spaces, then every space becomes 0, so inner spaces
         ' become zeros too. Values longer than six are appended whole because PadLeft never
         ' truncates.
         If strData.Trim.Length = 6 Then
            fName &= strData
         Else
            'pad it so it fills the 6 needed for the name
            strData = strData.PadLeft(6)
            strData = strData.Replace(" ", "0")
            fName &= strData
         End If

         'NOw to the last order number.. It is 6 characters long as well
         ' Each file takes the next number, so two orders of one customer get two names.
         objSettings.intLastOrderNumber += 1
         ' The counter is advanced in the settings object before the file is written. It is stored
         ' only when OK_Button saves the settings after all orders succeed.
         strData = objSettings.intLastOrderNumber
         If strData.Trim.Length = 6 Then
            fName &= strData
         Else
            'pad it so it fills the 6 needed for the name
            strData = strData.PadLeft(6)
            strData = strData.Replace(" ", "0")
            fName &= strData
         End If

         'Now the type of hand held used to enter the order
         strData = "O"
         If strData.Trim.Length = 1 Then
            fName &= strData
         Else
            'take only the 1 character needed for the name
            strData = strData.Substring(0, 1)
            fName &= strData
         End If

         'Now the version or release number of the file, usually hard coded and starts at 000
         strData = "999"
         If strData.Trim.Length = 3 Then
            fName &= strData
         Else
            'pad it so it fills the 3 needed for the name
            strData = strData.PadLeft(3)
            strData = strData.Replace(" ", "0")
            fName &= strData
         End If

         'the sequence number and starts at 00001
         strData = "99999"
         If strData.Trim.Length = 5 Then
            fName &= strData
         Else
            'pad it so it fills the 5 needed for the name
            strData = strData.PadLeft(5)
            strData = strData.Replace(" ", "0")
            fName &= strData
         End If
         'Now put on the file type
         fName &= ".ORD"
         Return fName
      Catch ex As Exception
         mstrError = ex.Message
         Return fName
      End Try

   End Function

   ''' <summary>
   ''' First line of every file: W followed by the configured default warehouse and a line break.
   ''' </summary>
   Private Function CreateWarehouseRecord() As String
      Try
         Dim strRecord As String = "W" & objSettings.strDefaultWarehouse
         strRecord &= vbNewLine

         Return strRecord
      Catch ex As Exception
         mstrError = ex.Message
         Return ""
      End Try
   End Function

   ''' <summary>
   ''' Builds the fixed-width H record: salesrep in 6 left-aligned, 00, customer in 6 zero-filled, 2
   ''' blanks, message in 23, 6 blanks, route in 6, 22 blanks and D, 75 characters before the line
   ''' break. Grid values that cannot be read fall back to the salesrep and customer numbers in
   ''' settings, or to blanks.
   ''' </summary>
   Private Function CreateHeaderRecord(ByVal pdr As DataGridViewRow) As String
      Try
         Dim intLength As Integer = 0
         Dim strRecord As String
         Dim strData As String = ""

         'Start the old header record for RBS. This is a required legacy as we always build an old record from the new data.
         strRecord = "H"

         'slsmn
         Try
            Try
               strData = pdr.Cells("Salesrep").Value
            Catch ex As Exception
               strData = objSettings.strSlsmnNo
            End Try
            ' PadRight only pads, so a salesrep longer than six characters widens the record and
            ' shifts every later column, as does a longer customer or route below.
            strData = strData.PadRight(6)
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "      "
         End Try

         'sldbhr, always put '00'
         strRecord &= "00"

         'Customner
         Try
            Try
               strData = pdr.Cells("Customer").Value
            Catch ex As Exception
               strData = objSettings.strCustNo
            End Try
            strData = strData.PadLeft(6)
            strData = strData.Replace(" ", "0")
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "000000"
         End Try

         'pono
         strRecord &= "  "

         'Purchase order number
         Try
            Try
               strData = pdr.Cells("Message").Value
            Catch ex As Exception
               strData = ""
            End Try
            ' The message is the only field cut to its width, so it always fills exactly 23
            ' characters.
            If strData.Length > 23 Then
               strData = strData.Substring(0, 23)
            End If
            strData = strData.PadRight(23)
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "                      "
         End Try

         'holdays
         Try
            strData = "  "
            strData = strData.PadRight(6)
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "  "
         End Try

         'Route number
         Try
            strData = pdr.Cells("Route").Value
            strData = strData.PadRight(6)
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "      "
         End Try

         'shipdt
         Try
            strData = " "
            strData = strData.PadRight(22)
            strRecord &= strData
         Catch ex As Exception
            strRecord &= "                      "
         End Try

         'comp flag
         strRecord &= "D"
         strRecord &= vbNewLine

         Return strRecord
      Catch ex As Exception
         mstrError = ex.Message
         Return ""
      End Try
   End Function

   Private Function CreateDetailRecord(ByVal pintIndex As Integer, ByVal pdg As DataGridView) As String
      Try
         Dim strData As String = ""
         Dim strRecord As String = ""
         For I As Integer = 0 To pdg.Rows.Count() - 1
            ' The early exit relies on lines being in ascending Index order, which ProcessOrders
            ' produces by tagging each line with the latest header index.
            If pdg.Rows(I).Cells("Index").Value > pintIndex Then Exit For
            If pdg.Rows(I).Cells("Index").Value = pintIndex Then
               strRecord &= "I"
               strData = pdg.Rows(I).Cells("Item").Value
               ' Items shorter than six are zero-filled to six and followed by seven blanks, so
               ' "55" becomes "000055" plus seven spaces. Items of six to thirteen characters are
               ' right-padded to thirteen.
               If strData.Trim.Length > 13 Then
                  strRecord &= strData.Trim.Substring(1, 13)
               ElseIf strData.Trim.Length < 6 Then
                  strRecord &= strData.PadLeft(6, "0"c)
                  strRecord &= "       "
               Else
                  strRecord &= strData.PadRight(13, " "c)
               End If

               ' Quantities shorter than four are zero-filled, so "2" becomes "0002"; longer ones
               ' are appended whole.
               strData = pdg.Rows(I).Cells("Quantity").Value
               If strData.Length = 4 Then
                  strRecord &= strData
               Else
                  strRecord &= strData.PadLeft(4, "0"c)
               End If

               strRecord &= " " 'format discrepancy flag
               strRecord &= "00" 'total shorts qty, replacements stay on the order
               strRecord &= "00000" 'reason code

               strRecord &= " " 'not cased flag

               'NOw a fillter at the end of the record. but this one I need to add a line feed on the end
               strRecord &= " " 'filler
               strRecord &= vbNewLine  'crlf

            End If
         Next

         Return strRecord
      Catch ex As Exception
         mstrError = ex.Message
         Return ""
      End Try
   End Function

   ''' <summary>
   ''' Closes the port if it is open and returns Cancel without writing any files or saving
   ''' settings.
   ''' </summary>
   Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
      Try
         If mclsTelxon.isClosed(mstrError) Then
         Else
            mclsTelxon.CloseCom(mstrError)

         End If

         Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
         Close()
      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' Toggles the connection based on the port state. Reopening builds a new connection object and
   ''' parses its returned text again, which can replace the grids with newly parsed orders.
   ''' </summary>
   Private Sub BtnOpenClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenClose.Click
      Try
         If mclsTelxon.isClosed(mstrError) Then
            ReceiveDataTelxon()
            BtnOpenClose.Text = "Close"
         Else
            ClearDataTelxon()
            BtnOpenClose.Text = "Open"
         End If

      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Opens the help PDF with its associated program. strInstallPath is joined directly, so it must
   ''' end with a separator. If the file is missing, the error is only stored in mstrError and
   ''' nothing is shown.
   ''' </summary>
   Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
      Try
         Dim strHelpPath As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOTelxonImport.pdf"

         If File.Exists(strHelpPath) Then
            System.Diagnostics.Process.Start(strHelpPath)
         Else

            Throw New Exception("Help file has not been installed.")
         End If

      Catch ex As Exception
         Me.Cursor = Cursors.Arrow
         mstrError = ex.Message
      End Try
   End Sub

#Region " TABLET FUNCTIONS "
   ''' <summary>
   ''' Writes to the message label, prefixing "Error : " when pintColor is above 0. Blank or
   ''' whitespace messages leave the label unchanged.
   ''' </summary>
   Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
      Dim objColor As Color = Color.Black

      If pintColor > 0 Then
         objColor = Color.Red
         If pstrMessage.Trim.Length > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
         End If
      Else
         If pstrMessage.Trim.Length > 0 Then
            lblMessage.Text = pstrMessage
         End If
      End If

   End Sub

   ''' <summary>
   ''' Like strMessage but also shows a message box titled with the application name; blank messages
   ''' are ignored entirely.
   ''' </summary>
   Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
      Dim objColor As Color = Color.Black

      If pstrMessage.Trim.Length = 0 Then Exit Sub
      If pintColor > 0 Then
         lblMessage.Text = "Error : " & pstrMessage
         MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
      Else
         lblMessage.Text = pstrMessage
         MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
      End If

   End Sub

   ''' <summary>
   ''' Subscribes to display changes only when screen rotation is enabled in settings. The
   ''' subscription is to a static system event, so FormClosed must remove it or the form stays
   ''' referenced after closing.
   ''' </summary>
   Private Sub InitTabletEvents()
      Try
         strMessage("Initializing Tablet Functions...", 0)
         If objSettings.blnScreenRotate Then
            'Keep an eye on the screen rotation so we can blank out the bottom if needed.
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
         End If

      Catch ex As Exception
         mstrError = ex.Message
         strMessageBox(mstrError, 1)
      End Try
   End Sub

   ''' <summary>
   ''' Removing a handler that was never added does nothing, so this runs regardless of the rotation
   ''' setting.
   ''' </summary>
   Private Sub frmLANTAZOTelxonImport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
      RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
   End Sub

   ''' <summary>
   ''' Raised on display setting changes; reports the current orientation from gobjSettings on the
   ''' message label.
   ''' </summary>
   Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)
      Try
         strMessage("Screen Rotation Detected: " & gobjSettings.Orientation(), 0)

         Dim scrBounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

      Catch ex As Exception
         mstrError = ex.Message
         strMessageBox(mstrError, 1)
      End Try
   End Sub

#End Region


End Class
