' Renders the selected order's grid lines onto paginated PDF pages through objSettings, offering
' three column layouts that share one pattern. Each layout draws the page header, then a row of
' column headings, then one line per grid row, then a ruled total line and an asterisk footnote.
' PrintHeader and the layout methods share one vertical cursor: PrintHeader takes it ByRef and
' leaves it below the header, and the layout then advances it by 10 per printed line, breaking to
' a new page once it passes the page height limit. Every value for the first drawing page comes
' from objSettings.objPDF, and drawing always goes through objSettings.SetText and SetLine with
' the page number passed in. The form also opens the label printing dialog and plays audio cues by
' pointing wmPlayer at files under the install path's Audio folder.
Imports VB = Microsoft.VisualBasic

Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Widest layout, with six columns: item, unit, quantity, unit price, extended price and
    ''' description. It returns True when all lines, the total and the footnote were drawn, and
    ''' False after any unhandled error, which is shown through strMessage and kept in mstrError.
    ''' </summary>
    Private Function LoadDataFromUI4(ByVal pdgLines As DataGridView) As Boolean
        Dim intPage As Integer
        Dim lngLeftMargin As Integer
        Dim lngItemLineX As Integer
        Dim lngUnitLineX As Integer
        Dim lngUnitWidth As Integer
        Dim lngQtyLineX As Integer
        Dim lngQtyWidth As Integer
        Dim lngPriceLineX As Integer
        Dim lngPriceWidth As Integer
        Dim lngXPriceLineX As Integer
        Dim lngXPriceWidth As Integer
        Dim lngDescLineX As Integer
        Dim lngDescWidth As Integer
        Dim sngPageLeftMargin As Single
        Dim sngPageTopMargin As Single
        Dim sngPageWidthAdj As Single
        Dim sngStartTopMargin As Single
        Dim strItem As String
        Dim strDesc As String
        Dim strUnit As String
        Dim strXPrice As String
        Dim strPrice As String
        Dim strQty As String
        Dim lngItemLen As Integer
        Dim lngDescLen As Integer
        Dim lngUnitLen As Integer
        Dim lngQtyLen As Integer
        Dim lngPriceLen As Integer
        Dim lngXPriceLen As Integer
        Dim sngItemTotal As Single
        Dim objRow As DataGridViewRow

        Try

            intPage = 1
            ' All positions below are in the PDF's own units; sngPageTopMargin acts as the running
            ' y cursor from here on, not as a fixed margin.
            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            sngPageTopMargin = objSettings.objPDF.sngPageTopMargin
            sngPageWidthAdj = objSettings.objPDF.sngPageWidthAdj

            ' Because the y argument is ByRef, this call moves sngPageTopMargin to the page top
            ' margin plus 50, so the headings land just under the header block.
            Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)

            ' Each length is reused for that column's row values, so a heading and the values
            ' below it are padded or cut to the same number of characters by FormatFixedLenString.
            lngItemLen = 6
            strItem = FormatFixedLenString("Item", lngItemLen)

            lngDescLen = 35
            strDesc = FormatFixedLenString("Description", lngDescLen)

            lngUnitLen = 6
            strUnit = FormatFixedLenString("Unit", lngUnitLen)

            lngQtyLen = 6
            strQty = FormatFixedLenString("Qty", lngQtyLen)

            lngPriceLen = 6
            strPrice = FormatFixedLenString("Price", lngPriceLen)

            lngXPriceLen = 10
            strXPrice = FormatFixedLenString("XPrice", lngXPriceLen)

            ' The item column is drawn at the left margin, and lngItemLineX is passed as that
            ' column's width rather than as an X position; the other LineX values are X positions
            ' paired with their Width values.
            lngLeftMargin = CInt(objSettings.objPDF.sngPageLeftMargin)
            lngItemLineX = 30
            lngUnitLineX = 51
            lngUnitWidth = 18
            lngQtyLineX = 72
            lngQtyWidth = 15
            lngPriceLineX = 90
            lngPriceWidth = 30
            lngXPriceLineX = 125
            lngXPriceWidth = 30
            lngDescLineX = 160
            lngDescWidth = 200
            ' The first width of 200 is replaced at once: the description takes whatever remains
            ' to the right of its X, so with a page width of 200 it becomes 200 - 160 = 40, and a
            ' page width below 160 gives a negative width.
            lngDescWidth = CInt(sngPageWidthAdj - lngDescLineX)


            ' All headings are left-aligned, while the row values below use centred quantity and
            ' right-aligned prices, so headings and values line up only as closely as the
            ' fixed-length padding allows.
            Call objSettings.SetText(strItem, intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strUnit, intPage, lngUnitLineX, sngPageTopMargin, lngUnitWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strQty, intPage, lngQtyLineX, sngPageTopMargin, lngQtyWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strXPrice, intPage, lngXPriceLineX, sngPageTopMargin, lngXPriceWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            ' The heading row's y is remembered so rows on every later page can resume at that
            ' same height after the header is redrawn.
            sngStartTopMargin = sngPageTopMargin
            sngPageTopMargin = sngPageTopMargin + 10

            sngItemTotal = 0
            ' An empty grid still produces the header, headings, a total of 0 and the footnote.
            For Each objRow In pdgLines.Rows

                ' The check runs before a row is drawn and uses a strict comparison, so a row
                ' whose y equals sngPageHeightAdj is still printed on the current page.
                If sngPageTopMargin > objSettings.objPDF.sngPageHeightAdj Then
                    intPage = intPage + 1
                    objSettings.objPDFData.NewPage()
                    sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                    sngPageTopMargin = objSettings.objPDF.sngPageTopMargin

                    ' PrintHeader prints on the new page and moves the cursor to top plus 50; the
                    ' next line then sets it to the saved heading y, and the column headings
                    ' themselves are not drawn again on later pages.
                    Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)
                    sngPageTopMargin = sngStartTopMargin
                End If

                ' Each cell is formatted in its own Try so one bad value only replaces that cell
                ' with a placeholder; a missing column name or a DBNull value rejected by CStr
                ' both land in the Catch.
                Try
                    strItem = FormatFixedLenString(CStr(objRow.Cells.Item("Item").Value), lngItemLen)
                Catch ex As Exception
                    strItem = FormatFixedLenString("******", lngItemLen)
                End Try

                Try
                    strDesc = FormatFixedLenString(CStr(objRow.Cells.Item("ItemDesc").Value), lngDescLen)
                Catch ex As Exception
                    strDesc = FormatFixedLenString("Problem with item description", lngDescLen)
                End Try

                Try
                    strUnit = FormatFixedLenString(CStr(objRow.Cells.Item("UM").Value), lngUnitLen)
                Catch ex As Exception
                    strUnit = FormatFixedLenString("***", lngUnitLen)
                End Try

                Try
                    strQty = FormatFixedLenString(CStr(objRow.Cells.Item("Qty").Value), lngQtyLen)
                Catch ex As Exception
                    strQty = FormatFixedLenString("000", lngQtyLen)
                End Try

                Try
                    ' Price is taken first, then Override, then a fixed 0.00; for example Price 0
                    ' and Override 3.5 prints the override with two decimals, while both 0 or
                    ' blank prints 0.00 without an asterisk.
                    If Val(objRow.Cells.Item("Price").Value) <> 0 Then
                        strPrice = FormatFixedLenString(CDbl(objRow.Cells.Item("Price").Value), lngPriceLen, 2)
                    ElseIf Val(objRow.Cells.Item("Override").Value) <> 0 Then
                        strPrice = FormatFixedLenString(CDbl(objRow.Cells.Item("Override").Value), lngPriceLen, 2)
                    Else
                        strPrice = FormatFixedLenString("0.00", lngPriceLen)
                    End If
                Catch ex As Exception
                    strPrice = FormatFixedLenString("0.00", lngPriceLen)
                End Try

                Try
                    ' A zero, blank or non-numeric extended price prints as "* 0.00", and the
                    ' leading asterisk ties that line to the footnote drawn after the total.
                    If Val(objRow.Cells.Item("Extended").Value) <> 0 Then
                        strXPrice = FormatFixedLenString(CDbl(objRow.Cells.Item("Extended").Value), lngXPriceLen, 2)
                    Else
                        strXPrice = FormatFixedLenString("* 0.00", lngXPriceLen)
                    End If
                Catch ex As Exception
                    strXPrice = FormatFixedLenString("* 0.00", lngXPriceLen)
                End Try

                ' The total is summed from the printed text, not from the cell; Val stops at the
                ' first character it cannot read as a number, so "* 0.00" adds 0, and a formatted
                ' 12.50 adds 12.5.
                sngItemTotal = sngItemTotal + Val(strXPrice)

                ' Row values reuse the heading X positions and widths; only the alignment codes
                ' differ, with "C" for quantity and "R" for both prices.
                Call objSettings.SetText(strItem, intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")
                Call objSettings.SetText(strUnit, intPage, lngUnitLineX, sngPageTopMargin, lngUnitWidth, objSettings.objPDF.objFont.Height, "L")
                Call objSettings.SetText(strQty, intPage, lngQtyLineX, sngPageTopMargin, lngQtyWidth, objSettings.objPDF.objFont.Height, "C")
                Call objSettings.SetText(strPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "R")
                Call objSettings.SetText(strXPrice, intPage, lngXPriceLineX, sngPageTopMargin, lngXPriceWidth, objSettings.objPDF.objFont.Height, "R")
                Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

                sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                sngPageTopMargin = sngPageTopMargin + 10
            Next

            sngPageTopMargin = sngPageTopMargin + 10

            ' The rule is drawn from the left margin to the page width at the same y as the Total
            ' text, so the line and the text share one height.
            objSettings.SetLine(intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageTopMargin)

            Call objSettings.SetText("Total", intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")

            ' CStr on a Single uses no fixed decimals, so a sum of 12.5 prints as "12.5" and a sum
            ' of 0 prints as "0".
            Call objSettings.SetText(CStr(sngItemTotal), intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageTopMargin = sngPageTopMargin + 10

            ' The footnote spans the whole page width and is drawn even when no line carried an
            ' asterisk.
            objSettings.SetText("* Item price could not be determined and will be set at warehouse.", intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, objSettings.objPDF.objFont.Height, "L")

            Return True
        Catch ex As Exception

            ' Any error outside the per-cell handlers stops drawing at that point; pages already
            ' drawn stay in the PDF data.
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as LoadDataFromUI4 but with five columns: the unit price column is left out and
    ''' the extended price moves left into its place, keeping the same fallbacks, total and
    ''' footnote.
    ''' </summary>
    Private Function LoadDataFromUI3(ByVal pdgLines As DataGridView) As Boolean
        Dim intPage As Integer
        Dim lngLeftMargin As Integer
        Dim lngItemLineX As Integer
        Dim lngUnitLineX As Integer
        Dim lngUnitWidth As Integer
        Dim lngQtyLineX As Integer
        Dim lngQtyWidth As Integer
        Dim lngPriceLineX As Integer
        Dim lngPriceWidth As Integer
        Dim lngDescLineX As Integer
        Dim lngDescWidth As Integer
        Dim sngPageLeftMargin As Single
        Dim sngPageTopMargin As Single
        Dim sngPageWidthAdj As Single
        Dim sngStartTopMargin As Single
        Dim strItem As String
        Dim strDesc As String
        Dim strUnit As String
        Dim strXPrice As String
        Dim strQty As String
        Dim lngItemLen As Integer
        Dim lngDescLen As Integer
        Dim lngUnitLen As Integer
        Dim lngQtyLen As Integer
        Dim lngPriceLen As Integer
        Dim sngItemTotal As Single
        Dim objRow As DataGridViewRow

        Try

            intPage = 1
            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            sngPageTopMargin = objSettings.objPDF.sngPageTopMargin
            sngPageWidthAdj = objSettings.objPDF.sngPageWidthAdj

            Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)

            lngItemLen = 6
            strItem = FormatFixedLenString("Item", lngItemLen)

            lngDescLen = 35
            strDesc = FormatFixedLenString("Description", lngDescLen)

            lngUnitLen = 6
            strUnit = FormatFixedLenString("Unit", lngUnitLen)

            lngQtyLen = 6
            strQty = FormatFixedLenString("Qty", lngQtyLen)

            ' In this layout lngPriceLen sizes the extended price column, which is the only price
            ' shown.
            lngPriceLen = 10
            strXPrice = FormatFixedLenString("XPrice", lngPriceLen)

            lngLeftMargin = CInt(objSettings.objPDF.sngPageLeftMargin)
            lngItemLineX = 30
            ' X positions are packed closer than in the six-column layout, so the description
            ' starts at 98 and gets more of the page width.
            lngUnitLineX = 38
            lngUnitWidth = 18
            lngQtyLineX = 52
            lngQtyWidth = 15
            lngPriceLineX = 68
            lngPriceWidth = 30
            lngDescLineX = 98
            lngDescWidth = 200
            ' With a page width of 200 the description width becomes 200 - 98 = 102.
            lngDescWidth = CInt(sngPageWidthAdj - lngDescLineX)


            Call objSettings.SetText(strItem, intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strUnit, intPage, lngUnitLineX, sngPageTopMargin, lngUnitWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strQty, intPage, lngQtyLineX, sngPageTopMargin, lngQtyWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strXPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            sngStartTopMargin = sngPageTopMargin
            sngPageTopMargin = sngPageTopMargin + 10

            sngItemTotal = 0
            For Each objRow In pdgLines.Rows

                ' The page break, header redraw and resume at the saved heading y work exactly as
                ' in LoadDataFromUI4.
                If sngPageTopMargin > objSettings.objPDF.sngPageHeightAdj Then
                    intPage = intPage + 1
                    objSettings.objPDFData.NewPage()
                    sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                    sngPageTopMargin = objSettings.objPDF.sngPageTopMargin

                    Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)
                    sngPageTopMargin = sngStartTopMargin
                End If

                Try
                    strItem = FormatFixedLenString(CStr(objRow.Cells.Item("Item").Value), lngItemLen)
                Catch ex As Exception
                    strItem = FormatFixedLenString("******", lngItemLen)
                End Try

                Try
                    strDesc = FormatFixedLenString(CStr(objRow.Cells.Item("ItemDesc").Value), lngDescLen)
                Catch ex As Exception
                    strDesc = FormatFixedLenString("Problem with item description", lngDescLen)
                End Try

                Try
                    strUnit = FormatFixedLenString(CStr(objRow.Cells.Item("UM").Value), lngUnitLen)
                Catch ex As Exception
                    strUnit = FormatFixedLenString("***", lngUnitLen)
                End Try

                Try
                    strQty = FormatFixedLenString(CStr(objRow.Cells.Item("Qty").Value), lngQtyLen)
                Catch ex As Exception
                    strQty = FormatFixedLenString("000", lngQtyLen)
                End Try

                Try
                    ' Only the Extended cell is read for pricing here; Price and Override are not
                    ' consulted in this layout.
                    If Val(objRow.Cells.Item("Extended").Value) <> 0 Then
                        strXPrice = FormatFixedLenString(CDbl(objRow.Cells.Item("Extended").Value), lngPriceLen, 2)
                    Else
                        strXPrice = FormatFixedLenString("* 0.00", lngPriceLen)
                    End If
                Catch ex As Exception
                    strXPrice = FormatFixedLenString("* 0.00", lngPriceLen)
                End Try

                ' The asterisk placeholder again contributes 0, so the total counts only lines
                ' whose extended price could be read.
                sngItemTotal = sngItemTotal + Val(strXPrice)

                Call objSettings.SetText(strItem, intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")
                Call objSettings.SetText(strUnit, intPage, lngUnitLineX, sngPageTopMargin, lngUnitWidth, objSettings.objPDF.objFont.Height, "L")
                Call objSettings.SetText(strQty, intPage, lngQtyLineX, sngPageTopMargin, lngQtyWidth, objSettings.objPDF.objFont.Height, "C")
                Call objSettings.SetText(strXPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "R")
                Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

                sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                sngPageTopMargin = sngPageTopMargin + 10
            Next

            sngPageTopMargin = sngPageTopMargin + 10

            objSettings.SetLine(intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageTopMargin)

            Call objSettings.SetText("Total", intPage, lngLeftMargin, sngPageTopMargin, lngItemLineX, objSettings.objPDF.objFont.Height, "L")

            Call objSettings.SetText(CStr(sngItemTotal), intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageTopMargin = sngPageTopMargin + 10

            objSettings.SetText("* Item price could not be determined and will be set at warehouse.", intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, objSettings.objPDF.objFont.Height, "L")

            Return True
        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Narrowest layout with three columns, quantity, extended price and description, for small
    ''' page widths; it also shortens the footnote when the page is narrower than 200.
    ''' </summary>
    Private Function LoadDataFromUI2(ByVal pdgLines As DataGridView) As Boolean
        Dim intPage As Integer
        Dim lngLeftMargin As Integer
        Dim lngQtyLineX As Integer
        Dim lngPriceLineX As Integer
        Dim lngPriceWidth As Integer
        Dim lngDescLineX As Integer
        Dim lngDescWidth As Integer
        Dim sngPageLeftMargin As Single
        Dim sngPageTopMargin As Single
        Dim sngPageWidthAdj As Single
        Dim sngStartTopMargin As Single
        Dim strDesc As String
        Dim strXPrice As String
        Dim strQty As String
        Dim lngDescLen As Integer
        Dim lngQtyLen As Integer
        Dim lngPriceLen As Integer
        Dim sngItemTotal As Single
        Dim objRow As DataGridViewRow

        Try

            intPage = 1
            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            sngPageTopMargin = objSettings.objPDF.sngPageTopMargin
            sngPageWidthAdj = objSettings.objPDF.sngPageWidthAdj

            Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)

            lngQtyLen = 6
            strQty = FormatFixedLenString("Qty", lngQtyLen)

            lngPriceLen = 10
            strXPrice = FormatFixedLenString("XPrice", lngPriceLen)

            lngDescLen = 35
            strDesc = FormatFixedLenString("Description", lngDescLen)

            lngLeftMargin = CInt(objSettings.objPDF.sngPageLeftMargin)
            ' As in the other layouts, the first column sits at the left margin and lngQtyLineX is
            ' used as its width of 10, not as an X position.
            lngQtyLineX = 10
            lngPriceLineX = 18
            lngPriceWidth = 25
            lngDescLineX = 43
            lngDescWidth = 200
            ' With a page width of 150 the description width becomes 150 - 43 = 107.
            lngDescWidth = CInt(sngPageWidthAdj - lngDescLineX)


            Call objSettings.SetText(strQty, intPage, lngLeftMargin, sngPageTopMargin, lngQtyLineX, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strXPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "L")
            Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
            sngStartTopMargin = sngPageTopMargin
            sngPageTopMargin = sngPageTopMargin + 10

            sngItemTotal = 0
            For Each objRow In pdgLines.Rows

                ' Same page break rule as the wider layouts: checked before each row and only when
                ' the cursor exceeds sngPageHeightAdj.
                If sngPageTopMargin > objSettings.objPDF.sngPageHeightAdj Then
                    intPage = intPage + 1
                    objSettings.objPDFData.NewPage()
                    sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                    sngPageTopMargin = objSettings.objPDF.sngPageTopMargin

                    Call PrintHeader(intPage, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj)
                    sngPageTopMargin = sngStartTopMargin
                End If

                Try
                    strDesc = FormatFixedLenString(CStr(objRow.Cells.Item("ItemDesc").Value), lngDescLen)
                Catch ex As Exception
                    strDesc = FormatFixedLenString("Problem with item description", lngDescLen)
                End Try

                Try
                    strQty = FormatFixedLenString(CStr(objRow.Cells.Item("Qty").Value), lngQtyLen)
                Catch ex As Exception
                    strQty = FormatFixedLenString("000", lngQtyLen)
                End Try

                Try
                    If Val(objRow.Cells.Item("Extended").Value) <> 0 Then
                        strXPrice = FormatFixedLenString(CDbl(objRow.Cells.Item("Extended").Value), lngPriceLen, 2)
                    Else
                        strXPrice = FormatFixedLenString("* 0.00", lngPriceLen)
                    End If
                Catch ex As Exception
                    strXPrice = FormatFixedLenString("* 0.00", lngPriceLen)
                End Try

                ' The running total is read back from the formatted extended price text, as in the
                ' other layouts.
                sngItemTotal = sngItemTotal + Val(strXPrice)

                Call objSettings.SetText(strQty, intPage, lngLeftMargin, sngPageTopMargin, lngQtyLineX, objSettings.objPDF.objFont.Height, "L")
                Call objSettings.SetText(strXPrice, intPage, lngPriceLineX, sngPageTopMargin, lngPriceWidth, objSettings.objPDF.objFont.Height, "R")
                Call objSettings.SetText(strDesc, intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

                sngPageLeftMargin = objSettings.objPDF.sngPageLeftMargin
                sngPageTopMargin = sngPageTopMargin + 10
            Next


            sngPageTopMargin = sngPageTopMargin + 10

            objSettings.SetLine(intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageTopMargin)

            ' Here "Total" is drawn in the quantity column's width because this layout has no item
            ' column.
            Call objSettings.SetText("Total", intPage, lngLeftMargin, sngPageTopMargin, lngQtyLineX, objSettings.objPDF.objFont.Height, "L")

            Call objSettings.SetText(CStr(sngItemTotal), intPage, lngDescLineX, sngPageTopMargin, lngDescWidth, objSettings.objPDF.objFont.Height, "L")

            sngPageTopMargin = sngPageTopMargin + 10

            ' The 200 threshold matches the one PrintHeader uses, so narrow pages get both the
            ' shorter header labels and the shorter footnote.
            If sngPageWidthAdj < 200 Then
                objSettings.SetText("* Item priced at warehouse.", intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, objSettings.objPDF.objFont.Height, "L")
            Else
                objSettings.SetText("* Item price could not be determined and will be set at warehouse.", intPage, lngLeftMargin, sngPageTopMargin, sngPageWidthAdj, objSettings.objPDF.objFont.Height, "L")
            End If


            Return True
        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the page header at psngX, psngY: the distributor name or "Receipt", a red order number
    ''' and timestamp line, a rule, then customer and salesrep lines. psngY is ByRef and is left at
    ''' the page top margin plus 50 whatever value was passed in, which is the y callers use for
    ''' their next line. It returns False on error with the message kept in mstrError.
    ''' </summary>
    Private Function PrintHeader(ByRef pintPage As Integer, ByRef psngX As Single, ByRef psngY As Single, ByVal psngPageWidth As Single) As Boolean
        Try
            ' The brush set here stays on objSettings and colours every later SetText, so the
            ' colour changes below must be balanced before returning.
            objSettings.SetBrush(Brushes.Black)

            ' When the distributor name still equals the literal "Distributor Name", the word
            ' "Receipt" is printed instead.
            If gstrDistributorName = "Distributor Name" Then
                objSettings.SetText("Receipt", pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            Else
                objSettings.SetText(gstrDistributorName, pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            End If
            ' After the first line the cursor is reset from the page top margin rather than
            ' advanced from psngY, so the header's total height does not depend on the y passed
            ' in.
            psngY = objSettings.objPDF.sngPageTopMargin + 10

            ' Only the order number line is red; black is restored before the customer lines.
            objSettings.SetBrush(Brushes.Red)
            ' Narrow pages get the "Internal Order #" wording and drop the "Customer:" label
            ' below; Now.ToString stamps the local time at which the page is drawn.
            If psngPageWidth < 200 Then
                objSettings.SetText("Internal Order #: " & objSettings.objSelOrder.intOrderID & " on " & Now.ToString, pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            Else
                objSettings.SetText("Order #: " & objSettings.objSelOrder.intOrderID & " on " & Now.ToString, pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            End If

            psngY = psngY + 10
            ' The rule under the order line runs from psngX to psngPageWidth, which is passed as
            ' the end X of the line.
            objSettings.SetLine(pintPage, psngX, psngY, psngPageWidth, psngY)

            objSettings.SetBrush(Brushes.Black)
            psngY = psngY + 10
            If psngPageWidth < 200 Then
                objSettings.SetText(objSettings.objSelOrder.objCustomer.strCustomer & " ", pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            Else
                objSettings.SetText("Customer: " & objSettings.objSelOrder.objCustomer.strCustomer & " ", pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")
            End If

            psngY = psngY + 10
            ' The salesrep line has no narrow variant and is printed the same way at every page
            ' width.
            objSettings.SetText("Salesrep: " & objSettings.objSelOrder.objCustomer.strSlsrep & " ", pintPage, psngX, psngY, psngPageWidth, objSettings.objPDF.objFont.Height, "L")

            ' Worked example: with a top margin of 20, the lines sit at the caller's y, then 30,
            ' 40 (the rule), 50 and 60, and psngY ends at 70.
            psngY = psngY + 10

            Return True
        Catch ex As Exception

            ' Unlike the layout methods, no message is shown here, and the layout methods ignore
            ' this return value, so a header failure does not stop the order lines from being
            ' drawn.
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a fresh label printing form on each click and hands control to its Dialog_Load; any
    ''' error from creating or loading it is shown through strMessage.
    ''' </summary>
    Private Sub btnLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLabels.Click

        Try
            Dim dlgPrint As New frmLANTAZOPrintLabels
            dlgPrint.Dialog_Load()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub


    ''' <summary>
    ''' Plays the beep file whether or not the audio checkbox is ticked, unlike PlaySound.
    ''' </summary>
    Public Sub PlayBeep()
        Try
            ' strInstallPath is joined with "Audio" directly, so it must already end with a
            ' directory separator for the path to resolve.
            wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "beep.mp3"
        Catch ex As Exception
            ' A failure is shown in a message box, while PlaySound stays silent on errors.
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Maps a cue name to an audio file under the install path and assigns it to wmPlayer, and only
    ''' when the audio checkbox is ticked; errors are ignored.
    ''' </summary>
    Public Sub PlaySound(ByVal pstrSound As String)
        Try
            If chkAudio.Checked Then
                ' LTrim removes only leading spaces, so " 3" matches "3" but "3 " falls through to
                ' Case Else.
                Select Case LTrim(pstrSound)
                    Case "QtyUpdated"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "QtyUpdated.m4a"
                    ' The numbers 1 to 10 each map to their own m4a file of the same name.
                    Case "1"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "1.m4a"
                    Case "2"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "2.m4a"
                    Case "3"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "3.m4a"
                    Case "4"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "4.m4a"
                    Case "5"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "5.m4a"
                    Case "6"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "6.m4a"
                    Case "7"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "7.m4a"
                    Case "8"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "8.m4a"
                    Case "9"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "9.m4a"
                    Case "10"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "10.m4a"
                    Case "Click"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "KeyClick.mp3"
                    Case "Enter"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "GoodScan.wav"
                    Case "Break"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "Break.wav"
                    ' "Deleted" shares the same file as "Break".
                    Case "Deleted"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "Break.wav"
                    ' Any unrecognised name plays the same file as "QtyUpdated" rather than
                    ' nothing.
                    Case Else
                        wmPlayer.URL = objSettings.strInstallPath & "Audio" & IO.Path.DirectorySeparatorChar & "QtyUpdated.m4a"
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
