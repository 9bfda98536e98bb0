' Assigns field names to the columns of an invoice line-item table that still carry a candidate
' list in HasFieldNames, working from clues about which fields were detected for each column. The
' loop visits columns in position order and, for each column with a non-empty candidate list,
' computes a set of Boolean flags; the Select Case on the column's position then applies the first
' matching rule. A rule either fixes the column's Name and clears its candidates, narrows the
' candidate string, renames neighbouring columns fetched through FindColumn, or hands the choice
' to SetCalcTotal. Every rule writes into the shared obTable at once, so later columns are judged
' against a table that earlier iterations have already changed. After the loop, a non-form scan
' must have Value and Qty columns and gets tax and price columns appended when they are absent.
Option Strict Off
Option Explicit On

Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable

  ''' <summary>
  ''' Returns False in one case only: a non-form scan whose table lacks a Value or a Qty column
  ''' after the loop. Every other path returns True, and form scans always return True. oGlobals,
  ''' obLine and iSelLine are not read here; they are only passed through to SetCalcTotal. oScanType
  ''' is read only in the post-processing step. The columns of obTable are renamed and appended to
  ''' in place, so the caller sees the changes even when the result is False.
  ''' </summary>
  Private Function FuzzyLogicColumns(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal oScanType As PELMEVEL.Wrapper.Defines.OcrDocumentScanType, ByVal obLine As PELMEVEL.OcrResults.OcrEngineRecognizedLine, ByVal iSelLine As Integer, ByRef obTable As InvoiceTable) As Boolean
    ' Scratch reference for whichever neighbouring column a rule renames. It is overwritten before
    ' each use, and no rule reads a value left in it by an earlier column.
    Dim oPrevColumn As InvoiceTableColumn = Nothing
    Dim iIndex As Integer
    Dim oCurCol As InvoiceTableColumn
    ' All flags below are recomputed at the start of every iteration. They describe only the
    ' column being classified, and they reflect renames made for earlier columns in this same
    ' loop.
    Dim bQty As Boolean
    Dim bSKU As Boolean
    Dim bUnitPrice As Boolean
    Dim bAmount As Boolean
    Dim bUOM As Boolean
    Dim bDesc As Boolean
    Dim bTax As Boolean
    Dim bOrderID As Boolean
    Dim bProjID As Boolean
    Dim bLmtCd As Boolean
    Dim bKeys As Boolean
    Dim bKeysOff As Boolean
    Dim bFullPriceColumn As Boolean
    Dim bGrossAmount As Boolean
    Dim bLineNum As Boolean
    Dim bQtyOrdered As Boolean
    Dim bQtyShipped As Boolean
    ' The three count flags are True when FindColumnCount returns 2 or more, so a count of exactly
    ' two already sets them.
    Dim bMoreThan2Qtys As Boolean
    Dim bMoreThan2UnitPrices As Boolean
    Dim bMoreThan2Amounts As Boolean

    ' VB evaluates the upper bound once, so the loop covers the columns present on entry. Columns
    ' appended after the loop are never classified here.
    For iIndex = 0 To obTable.Columns.Count - 1
      oCurCol = obTable.Columns(iIndex)
      ' A column with an empty candidate string is taken as settled and skipped. Neighbour renames
      ' below clear HasFieldNames, so a column settled that way while handling an earlier position
      ' is skipped when the loop reaches it.
      If oCurCol.HasFieldNames = "" Then Continue For
      ' bQty through bDesc ask the column collection, keyed by this column's Number, whether a
      ' column for each field exists. Only whether the result is Nothing is kept, not the column
      ' itself.
      bQty = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.Qty) IsNot Nothing
      bSKU = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.SKU) IsNot Nothing
      bUnitPrice = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.UnitPrice) IsNot Nothing
      bAmount = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.Amount) IsNot Nothing
      bUOM = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.UOM) IsNot Nothing
      bDesc = obTable.Columns.Find(oCurCol.Number, InvoiceTableField.Description) IsNot Nothing
      ' These flags use FindFieldName rather than Find, so they come from a different lookup on
      ' the same collection. Only a non-Nothing result is recorded.
      bTax = obTable.Columns.FindFieldName(oCurCol.Number, InvoiceTableField.LineTaxStatus) IsNot Nothing
      bOrderID = obTable.Columns.FindFieldName(oCurCol.Number, InvoiceTableField.CustomerPONo) IsNot Nothing
      bProjID = obTable.Columns.FindFieldName(oCurCol.Number, InvoiceTableField.Project) IsNot Nothing
      bLmtCd = obTable.Columns.FindFieldName(oCurCol.Number, InvoiceTableField.LimitCd) IsNot Nothing
      bKeys = obTable.Columns.FindFieldName(oCurCol.Number, InvoiceTableField.CustomerPONo) IsNot Nothing
      ' These flags test only this column's own candidate string with a substring search. IndexOf
      ' returns -1 when the text is absent, so a flag is True whenever the field's text appears
      ' anywhere in the concatenated list.
      bKeysOff = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.CustomerPNo) <> -1
      bFullPriceColumn = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.FullPrice) <> -1
      bGrossAmount = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.GrossTotal) <> -1
      bLineNum = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.LnItemNum) <> -1
      bQtyOrdered = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.QtyOrdered) <> -1
      bQtyShipped = oCurCol.HasFieldNames.IndexOf(InvoiceTableField.QtyShipped) <> -1
      ' Each count is taken for this column's Number against one field. For example, if
      ' FindColumnCount returns 3 for TotalQty, bMoreThan2Qtys becomes True.
      bMoreThan2Qtys = obTable.Columns.FindColumnCount(oCurCol.Number, InvoiceTableField.TotalQty) >= 2
      bMoreThan2UnitPrices = obTable.Columns.FindColumnCount(oCurCol.Number, InvoiceTableField.TotalAmounts) >= 2
      bMoreThan2Amounts = obTable.Columns.FindColumnCount(oCurCol.Number, InvoiceTableField.TotalPrices) >= 2

      ' Rules exist only for positions 0 through 5. A column at index 6 or higher matches no case
      ' and keeps its candidate list unchanged.
      Select Case iIndex
        ' Position 0 is decided by three flags: bGrossAmount, bFullPriceColumn and bKeysOff. Five
        ' of the eight combinations have a rule. The G+F combination (with or without KeysOff) and
        ' the all-False combination leave the column untouched.
        Case 0
          ' KeysOff alone makes the column QtyOrdered. For example, a candidate string that
          ' contains the CustomerPNo text but neither the FullPrice nor the GrossTotal text ends
          ' here.
          If bGrossAmount = False And bFullPriceColumn = False Then
            If bKeysOff = True Then
              ' At position 0 the Name is set but HasFieldNames is not cleared, so the column
              ' keeps its candidate string. That string is what the flags at 47 to 52 read if this
              ' column is inspected again.
              oCurCol.Name = InvoiceTableField.QtyOrdered
              Continue For
            End If
          End If
          ' GrossTotal alone, with neither FullPrice nor KeysOff, makes the column QtyShipped.
          If bGrossAmount = True And bFullPriceColumn = False And bKeysOff = False Then
            oCurCol.Name = InvoiceTableField.QtyShipped
            Continue For
          End If
          ' FullPrice alone, with neither GrossTotal nor KeysOff, makes the column SKU.
          If bGrossAmount = False And bKeysOff = False Then
            If bFullPriceColumn = True Then
              oCurCol.Name = InvoiceTableField.SKU
              Continue For
            End If
          End If

          ' FullPrice with KeysOff does not settle the column. Its candidate string is replaced by
          ' ItemID alone and the Name is left as it was.
          If bGrossAmount = False Then
            If bFullPriceColumn = True Then
              If bKeysOff = True Then
                oCurCol.HasFieldNames = InvoiceTableField.ItemID
                Continue For
              End If
            End If
          End If

          ' GrossTotal with KeysOff narrows the candidates to ProjID without setting a Name. This
          ' is the last rule at position 0.
          If bGrossAmount = True And bFullPriceColumn = False Then
            If bKeysOff = True Then
              oCurCol.HasFieldNames = InvoiceTableField.ProjID
              Continue For
            End If
          End If

        ' Position 1 rules are grouped by an anchor flag, in the order Qty, UnitPrice, SKU, Tax,
        ' OrderID. Each group splits on KeysOff, FullPrice and GrossTotal. Every rule ends with
        ' Continue For, so the first match wins. A combination a group does not handle falls into
        ' the next group.
        Case 1
          If bQty = True Then
            If bFullPriceColumn = True And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.UOM
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' Qty with GrossTotal but no FullPrice makes the column ItemID. Qty with both, or with
          ' neither, falls through to the UnitPrice group.
          If bQty = True And bFullPriceColumn = False Then
            If bGrossAmount = True Then
              oCurCol.Name = InvoiceTableField.ItemID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' UnitPrice group. KeysOff only gives ProjID, FullPrice only gives OrderID, and both
          ' leave the two as candidates. Neither falls through to the SKU group.
          If bUnitPrice = True Then
            If bKeysOff = True And bFullPriceColumn = False Then
              oCurCol.Name = InvoiceTableField.ProjID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' Here KeysOff must be False, so this rule and the previous one can never both apply to
          ' the same column.
          If bUnitPrice = True And bKeysOff = False Then
            If bFullPriceColumn = True Then
              oCurCol.Name = InvoiceTableField.OrderID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' KeysOff and FullPrice together do not decide between ProjID and OrderID. Both names
          ' stay as a concatenated candidate string, and Name is unchanged.
          If bUnitPrice = True Then
            If bKeysOff = True Then
              If bFullPriceColumn = True Then
                oCurCol.HasFieldNames = InvoiceTableField.ProjID & InvoiceTableField.OrderID
                Continue For
              End If
            End If
          End If
          ' The SKU group repeats the UnitPrice pattern but tests GrossTotal instead of FullPrice.
          ' KeysOff only gives ProjID, GrossTotal only gives OrderID, and both give the two
          ' candidates.
          If bSKU = True Then
            If bKeysOff = True And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.ProjID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          If bSKU = True And bKeysOff = False Then
            If bGrossAmount = True Then
              oCurCol.Name = InvoiceTableField.OrderID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' With SKU, KeysOff and GrossTotal all set, the candidate string becomes ProjID followed
          ' by OrderID.
          If bSKU = True Then
            If bKeysOff = True Then
              If bGrossAmount = True Then
                oCurCol.HasFieldNames = InvoiceTableField.ProjID & InvoiceTableField.OrderID
                Continue For
              End If
            End If
          End If
          ' Tax group. Some rules rename a second column as well as this one. The neighbour is
          ' fetched with FindColumn keyed by this column's Number and the Qty field, then renamed
          ' and cleared, so it is treated as settled if the loop reaches it later.
          If bTax = True Then
            ' KeysOff with neither FullPrice nor GrossTotal. This column becomes Description and
            ' its Qty neighbour becomes ProjID.
            If bKeysOff = True And bFullPriceColumn = False And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.Description
              oCurCol.HasFieldNames = ""
              oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
              oPrevColumn.Name = InvoiceTableField.ProjID
              oPrevColumn.HasFieldNames = ""
              Continue For
            End If
          End If
          ' GrossTotal alone makes the column Description without touching any neighbour.
          If bTax = True And bKeysOff = False And bFullPriceColumn = False Then
            If bGrossAmount = True Then
              oCurCol.Name = InvoiceTableField.Description
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' FullPrice alone makes the column Description and its Qty neighbour OrderID. This
          ' contrasts with the KeysOff case above, where the neighbour becomes ProjID.
          If bTax = True And bKeysOff = False Then
            If bFullPriceColumn = True And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.Description
              oCurCol.HasFieldNames = ""
              oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
              oPrevColumn.Name = InvoiceTableField.OrderID
              oPrevColumn.HasFieldNames = ""
              Continue For
            End If
          End If
          ' With KeysOff and FullPrice, the column stays undecided between ItemID and ProjID. With
          ' KeysOff and GrossTotal, in the next rule, it stays undecided between ItemID and
          ' OrderID.
          If bTax = True Then
            If bKeysOff = True Then
              If bFullPriceColumn = True And bGrossAmount = False Then
                oCurCol.HasFieldNames = InvoiceTableField.ItemID & InvoiceTableField.ProjID
                Continue For
              End If
            End If
          End If
          If bTax = True Then
            If bKeysOff = True And bFullPriceColumn = False Then
              If bGrossAmount = True Then
                oCurCol.HasFieldNames = InvoiceTableField.ItemID & InvoiceTableField.OrderID
                Continue For
              End If
            End If
          End If
          ' OrderID group. The first two rules rename the Qty neighbour to ItemID, and the current
          ' column becomes ProjID or OrderID depending on whether KeysOff or GrossTotal is the one
          ' set.
          If bOrderID = True Then
            If bKeysOff = True And bFullPriceColumn = False And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.ProjID
              oCurCol.HasFieldNames = ""
              oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
              oPrevColumn.Name = InvoiceTableField.ItemID
              oPrevColumn.HasFieldNames = ""
              Continue For
            End If
          End If
          ' Needs GrossTotal with KeysOff and FullPrice both False. The current column keeps
          ' OrderID as its Name.
          If bOrderID = True And bKeysOff = False And bFullPriceColumn = False Then
            If bGrossAmount = True Then
              oCurCol.Name = InvoiceTableField.OrderID
              oCurCol.HasFieldNames = ""
              oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
              oPrevColumn.Name = InvoiceTableField.ItemID
              oPrevColumn.HasFieldNames = ""
              Continue For
            End If
          End If
          ' FullPrice alone, with KeysOff off and no GrossTotal, makes the column Description and
          ' renames no neighbour.
          If bOrderID = True And bKeysOff = False Then
            If bFullPriceColumn = True And bGrossAmount = False Then
              oCurCol.Name = InvoiceTableField.Description
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' KeysOff with FullPrice and no GrossTotal narrows the candidates to ProjID and OrderID.
          If bOrderID = True Then
            If bKeysOff = True Then
              If bFullPriceColumn = True And bGrossAmount = False Then
                oCurCol.HasFieldNames = InvoiceTableField.ProjID & InvoiceTableField.OrderID
                Continue For
              End If
            End If
          End If
          ' The last rule at position 1 needs all four of OrderID, KeysOff, no FullPrice and
          ' GrossTotal. It leaves three candidates: ProjID, OrderID and ItemID.
          If bOrderID = True And bKeysOff = True And bFullPriceColumn = False And bGrossAmount = True Then
            oCurCol.HasFieldNames = InvoiceTableField.ProjID & InvoiceTableField.OrderID & InvoiceTableField.ItemID
            Continue For
          End If

        ' Position 2 has the most rules. Several groups share a split on bLineNum and bQtyOrdered.
        ' LineNum only gives AmountNA, QtyOrdered only gives Amount, and both together leave the
        ' two as candidates. Neither set falls through to the next group.
        Case 2
          ' Name is set to the concatenation of ItemID and ProjID, so this column's Name holds two
          ' field names joined together rather than one.
          If bQty = True Then
            If bSKU = True Then
              If bGrossAmount = True Then
                oCurCol.Name = InvoiceTableField.ItemID & InvoiceTableField.ProjID
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' Needs at least two TotalQty columns counted for this column and GrossTotal in its own
          ' candidates. Name becomes ItemID joined with OrderID.
          If bMoreThan2Qtys = True Then
            If bGrossAmount = True Then
              oCurCol.Name = InvoiceTableField.ItemID & InvoiceTableField.OrderID
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          ' FullPrice is checked before the LineNum and QtyOrdered split. A column with Qty,
          ' UnitPrice and FullPrice is settled as SKU and never reaches the three rules that
          ' follow.
          If bQty = True Then
            If bUnitPrice = True Then
              If bFullPriceColumn = True Then
                oCurCol.Name = InvoiceTableField.SKU
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' Example: Qty and UnitPrice are found, and the candidate string contains the LnItemNum
          ' text but not the QtyOrdered text. The column becomes AmountNA.
          If bQty = True Then
            If bUnitPrice = True And bQtyOrdered = False Then
              If bLineNum = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bQty = True Then
            If bUnitPrice = True Then
              If bQtyOrdered = True And bLineNum = False Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' With both LnItemNum and QtyOrdered present, neither AmountNA nor Amount is chosen.
          ' Both remain as candidates.
          If bQty = True Then
            If bUnitPrice = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.AmountNA & InvoiceTableField.Amount
                  Continue For
                End If
              End If
            End If
          End If

          ' The same FullPrice-first, then LineNum/QtyOrdered pattern, keyed on the TotalAmounts
          ' count being 2 or more instead of the Qty and UnitPrice flags.
          If bMoreThan2UnitPrices = True Then
            If bFullPriceColumn = True Then
              oCurCol.Name = InvoiceTableField.SKU
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          If bMoreThan2UnitPrices = True Then
            If bLineNum = True And bQtyOrdered = False Then
              oCurCol.Name = InvoiceTableField.AmountNA
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          If bMoreThan2UnitPrices = True And bLineNum = False Then
            If bQtyOrdered = True Then
              oCurCol.Name = InvoiceTableField.Amount
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          If bMoreThan2UnitPrices = True Then
            If bLineNum = True Then
              If bQtyOrdered = True Then
                oCurCol.HasFieldNames = InvoiceTableField.AmountNA & InvoiceTableField.Amount
                Continue For
              End If
            End If
          End If

          ' UnitPrice with SKU. KeysOff takes priority and gives Rate. Otherwise the usual
          ' LineNum/QtyOrdered split applies, and the both-set case leaves Rate and AmountNA as
          ' candidates.
          If bUnitPrice = True Then
            If bSKU = True Then
              If bKeysOff = True Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bSKU = True Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bSKU = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bSKU = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.AmountNA
                  Continue For
                End If
              End If
            End If
          End If

          ' UnitPrice with Tax. The neighbour keyed by UnitPrice is renamed together with this
          ' column. With KeysOff this column becomes AmountNA and the neighbour Rate; the
          ' FullPrice rule below swaps those two names.
          If bUnitPrice = True Then
            If bTax = True Then
              If bKeysOff = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.Rate
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bTax = True Then
              If bFullPriceColumn = True Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' When settled, the candidate string is set to Project, Rate and AmountNA joined in that
          ' order.
          If bUnitPrice = True Then
            If bTax = True Then
              If bKeysOff = True Then
                If bFullPriceColumn = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Project & InvoiceTableField.Rate & InvoiceTableField.AmountNA
                  Continue For
                End If
              End If
            End If
          End If
          ' LineNum only gives Rate, and QtyOrdered only gives AmountNA. Both together give four
          ' candidates, ending with OrderID.
          If bUnitPrice = True Then
            If bTax = True Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bTax = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bUnitPrice = True Then
            If bTax = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Project & InvoiceTableField.Rate & InvoiceTableField.AmountNA & InvoiceTableField.OrderID
                  Continue For
                End If
              End If
            End If
          End If

          ' SKU with OrderID. These rules pair a new Name for this column with a new Name for its
          ' Qty neighbour. KeysOff without GrossTotal makes this column OrderID and the neighbour
          ' Rate.
          If bSKU = True Then
            If bOrderID = True Then
              If bKeysOff = True And bGrossAmount = False Then
                oCurCol.Name = InvoiceTableField.OrderID
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Rate
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' Needs GrossTotal with KeysOff, LnItemNum and QtyOrdered all absent. This column
          ' becomes Rate and its Qty neighbour AmountNA.
          If bSKU = True Then
            If bOrderID = True And bKeysOff = False Then
              If bGrossAmount = True And bLineNum = False And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' At least two TotalQty counts plus GrossTotal, with no LnItemNum or QtyOrdered, makes
          ' the column Rate. No neighbour is renamed.
          If bMoreThan2Qtys = True Then
            If bGrossAmount = True And bLineNum = False And bQtyOrdered = False Then
              oCurCol.Name = InvoiceTableField.Rate
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If

          ' Tax with OrderID. The first two rules rename both the Qty and the Description
          ' neighbours. Each lookup uses this column's Number, and each result is renamed and
          ' cleared before the next lookup.
          If bTax = True Then
            If bOrderID = True Then
              If bKeysOff = True And bGrossAmount = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.OrderID
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.Project
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bTax = True Then
            If bOrderID = True Then
              If bFullPriceColumn = True Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.OrderID
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' GrossTotal without LineNum or QtyOrdered. This column becomes AmountNA, the Qty
          ' neighbour Project and the Description neighbour Rate.
          If bTax = True Then
            If bOrderID = True Then
              If bGrossAmount = True And bLineNum = False And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Project
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.Rate
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' LineNum only. The neighbours are now the UnitPrice and Amount columns: UnitPrice
          ' becomes AmountNA and Amount becomes OrderID, while this column becomes Rate.
          If bTax = True Then
            If bOrderID = True Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Amount)
                oPrevColumn.Name = InvoiceTableField.OrderID
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' QtyOrdered only. Same neighbours as the previous rule, but this column becomes
          ' AmountNA and the UnitPrice neighbour becomes Rate.
          If bTax = True Then
            If bOrderID = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.Rate
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Amount)
                oPrevColumn.Name = InvoiceTableField.OrderID
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' This column keeps three candidates, OrderID, Rate and AmountNA, while its Description
          ' neighbour is settled as ItemID.
          If bTax = True Then
            If bOrderID = True Then
              If bKeysOff = True Then
                If bFullPriceColumn = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.OrderID & InvoiceTableField.Rate & InvoiceTableField.AmountNA
                  ' Unlike the other neighbour lookups, this FindColumn call passes only the field
                  ' and not this column's Number.
                  oPrevColumn = obTable.Columns.FindColumn(InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.ItemID
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          ' The same three-candidate result, but with GrossTotal and no LineNum or QtyOrdered.
          ' Here the Qty neighbour, not the Description one, becomes ItemID.
          If bTax = True Then
            If bOrderID = True Then
              If bKeysOff = True Then
                If bGrossAmount = True And bLineNum = False And bQtyOrdered = False Then
                  oCurCol.HasFieldNames = InvoiceTableField.OrderID & InvoiceTableField.Rate & InvoiceTableField.AmountNA
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.ItemID
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          ' The remaining GrossTotal combinations only narrow candidates. LineNum only gives
          ' AmountNA and Rate, QtyOrdered only gives Rate and Amount, and both give all three.
          If bTax = True Then
            If bOrderID = True Then
              If bGrossAmount = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  oCurCol.HasFieldNames = InvoiceTableField.AmountNA & InvoiceTableField.Rate
                  Continue For
                End If
              End If
            End If
          End If
          If bTax = True Then
            If bOrderID = True Then
              If bGrossAmount = True And bLineNum = False Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.Amount
                  Continue For
                End If
              End If
            End If
          End If
          If bTax = True Then
            If bOrderID = True Then
              If bGrossAmount = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.AmountNA & InvoiceTableField.Amount
                    Continue For
                  End If
                End If
              End If
            End If
          End If

          ' A second SKU-with-OrderID set follows the Tax set. A column with SKU, OrderID and Tax
          ' is handled by the Tax rules above before it reaches this point.
          If bSKU = True Then
            If bOrderID = True Then
              If bKeysOff = True And bGrossAmount = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.ItemID
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' GrossTotal with KeysOff off and no LineNum or QtyOrdered. This column becomes AmountNA
          ' and its Qty neighbour ItemID.
          If bSKU = True Then
            If bOrderID = True And bKeysOff = False Then
              If bGrossAmount = True And bLineNum = False And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.ItemID
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' Without GrossTotal, the LineNum/QtyOrdered split decides between Rate and AmountNA for
          ' this column, and the UnitPrice neighbour gets the other of the two names.
          If bSKU = True Then
            If bOrderID = True And bGrossAmount = False Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Rate
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bSKU = True Then
            If bOrderID = True And bGrossAmount = False And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.Rate
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' KeysOff with GrossTotal narrows the candidates to Rate and Amount and renames no
          ' neighbour.
          If bSKU = True Then
            If bOrderID = True Then
              If bKeysOff = True Then
                If bGrossAmount = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.Amount
                  Continue For
                End If
              End If
            End If
          End If
          ' LineNum and QtyOrdered without GrossTotal. This column keeps Rate and Amount as
          ' candidates while its UnitPrice neighbour is settled as AmountNA.
          If bSKU = True Then
            If bOrderID = True And bGrossAmount = False Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.Amount
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.AmountNA
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          If bSKU = True Then
            If bOrderID = True Then
              If bGrossAmount = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.AmountNA & InvoiceTableField.Amount
                    Continue For
                  End If
                End If
              End If
            End If
          End If
          If bSKU = True Then
            If bOrderID = True Then
              If bGrossAmount = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.AmountNA
                  Continue For
                End If
              End If
            End If
          End If
          ' The last position-2 rule handles SKU, OrderID and GrossTotal with QtyOrdered only,
          ' leaving AmountNA and Amount as candidates.
          If bSKU = True And bOrderID = True And bGrossAmount = True And bLineNum = False And bQtyOrdered = True Then
            oCurCol.HasFieldNames = InvoiceTableField.AmountNA & InvoiceTableField.Amount
            Continue For
          End If

        ' At position 3 the split is reversed from position 2: LineNum only gives Amount, and
        ' QtyOrdered only gives AmountNA. UOM with LineNum is tested first and gives Rate.
        Case 3
          If bUOM = True Then
            If bLineNum = True Then
              oCurCol.Name = InvoiceTableField.Rate
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If

          ' The Amount rules fire from any of three combinations: Qty with UnitPrice and SKU, at
          ' least two TotalQty counts with UnitPrice, or at least two TotalAmounts counts with
          ' SKU.
          If bQty = True Then
            If bUnitPrice = True Then
              If bSKU = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  oCurCol.Name = InvoiceTableField.Amount
                  oCurCol.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          If bMoreThan2Qtys = True Then
            If bUnitPrice = True Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bMoreThan2UnitPrices = True Then
            If bSKU = True Then
              If bLineNum = True And bQtyOrdered = False Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' The QtyOrdered-only counterpart of the three rules above makes the column AmountNA.
          If bQty = True Then
            If bUnitPrice = True Then
              If bSKU = True And bLineNum = False Then
                If bQtyOrdered = True Then
                  oCurCol.Name = InvoiceTableField.AmountNA
                  oCurCol.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          If bMoreThan2Qtys = True Then
            If bUnitPrice = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bMoreThan2UnitPrices = True Then
            If bSKU = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.AmountNA
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If

          ' With LnItemNum and QtyOrdered both present, each of the three combinations leaves
          ' Amount and AmountNA as candidates, listed in that order.
          If bQty = True Then
            If bUnitPrice = True Then
              If bSKU = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    oCurCol.HasFieldNames = InvoiceTableField.Amount & InvoiceTableField.AmountNA
                    Continue For
                  End If
                End If
              End If
            End If
          End If
          If bMoreThan2Qtys = True Then
            If bUnitPrice = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Amount & InvoiceTableField.AmountNA
                  Continue For
                End If
              End If
            End If
          End If
          If bMoreThan2UnitPrices = True Then
            If bSKU = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Amount & InvoiceTableField.AmountNA
                  Continue For
                End If
              End If
            End If
          End If

          ' Amount found with no UOM and no LnItemNum, but QtyOrdered in the candidates, makes the
          ' column Amount.
          If bAmount = True And bUOM = False And bLineNum = False Then
            If bQtyOrdered = True Then
              oCurCol.Name = InvoiceTableField.Amount
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If

          ' This rule has no Continue For. After the column is set to AmountNA, the rules below
          ' are still evaluated with the flags computed before this change and may rename it
          ' again.
          If bAmount = True And bDesc = False Then
            If bQtyShipped = True Then
              oCurCol.Name = InvoiceTableField.AmountNA
              oCurCol.HasFieldNames = ""
            End If
          End If

          ' Tax, OrderID and ProjID with LineNum only. SetCalcTotal is tried first with Rate and
          ' Amount; a True result settles the case here.
          If bTax = True Then
            If bOrderID = True Then
              If bProjID = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.Amount, oCurCol) = True Then
                    ' After a successful SetCalcTotal, the Value column found for this column's
                    ' Number is renamed ItemID. This column is left as SetCalcTotal left it.
                    oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Value)
                    oPrevColumn.Name = InvoiceTableField.ItemID
                    oPrevColumn.HasFieldNames = ""
                    Continue For
                  End If
                  ' Fallback when SetCalcTotal returns False. This column becomes Tax, and the
                  ' Qty, Description and UnitPrice neighbours become OrderID, Project and
                  ' AmountNA, in that order.
                  oCurCol.Name = InvoiceTableField.Tax
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.OrderID
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.Project
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.AmountNA
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' QtyOrdered only makes the column OrderID with no neighbour changes.
          If bTax = True Then
            If bOrderID = True Then
              If bProjID = True And bLineNum = False Then
                If bQtyOrdered = True Then
                  oCurCol.Name = InvoiceTableField.OrderID
                  oCurCol.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' QtyShipped without QtyOrdered. This column becomes OrderID and three neighbours are
          ' renamed: Qty to Project, Description to Rate and UnitPrice to Tax.
          If bTax = True Then
            If bOrderID = True Then
              If bProjID = True And bQtyOrdered = False Then
                If bQtyShipped = True Then
                  oCurCol.Name = InvoiceTableField.OrderID
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.Project
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.Rate
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.Tax
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' With both LineNum and QtyOrdered, the column is left with ItemID, Tax and Description
          ' as candidates.
          If bTax = True Then
            If bOrderID = True Then
              If bProjID = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    oCurCol.HasFieldNames = InvoiceTableField.ItemID & InvoiceTableField.Tax & InvoiceTableField.Description
                    Continue For
                  End If
                End If
              End If
            End If
          End If

          ' The LmtCd set mirrors the ProjID set above. SetCalcTotal is tried with RetPrice and
          ' Value, and on success the Qty neighbour becomes Description.
          If bTax = True Then
            If bOrderID = True Then
              If bLmtCd = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.RetPrice, InvoiceTableField.Value, oCurCol) = True Then
                    oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                    oPrevColumn.Name = InvoiceTableField.Description
                    oPrevColumn.HasFieldNames = ""
                    Continue For
                  End If
                  ' On failure this column becomes NDC_UPC. The Description neighbour is not
                  ' named; it gets Value and TaxType as candidates, so it stays unsettled for any
                  ' later visit.
                  oCurCol.Name = InvoiceTableField.NDC_UPC
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.HasFieldNames = InvoiceTableField.Value & InvoiceTableField.TaxType
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.Description
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' QtyOrdered only makes the column Description. The Qty neighbour keeps a Value and
          ' TaxType candidate string rather than a Name.
          If bTax = True Then
            If bOrderID = True Then
              If bLmtCd = True And bLineNum = False Then
                If bQtyOrdered = True Then
                  oCurCol.Name = InvoiceTableField.Description
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.HasFieldNames = InvoiceTableField.Value & InvoiceTableField.TaxType
                  Continue For
                End If
              End If
            End If
          End If

          ' QtyShipped without QtyOrdered settles four columns: this one as NDC_UPC, and the
          ' Description, Qty and UnitPrice neighbours as Value, TaxType and Description.
          If bTax = True Then
            If bOrderID = True Then
              If bLmtCd = True And bQtyOrdered = False Then
                If bQtyShipped = True Then
                  oCurCol.Name = InvoiceTableField.NDC_UPC
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.Value
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.TaxType
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.Description
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' With LineNum and QtyOrdered, SetCalcTotal decides first. If it succeeds, the Value
          ' neighbour becomes TaxType; otherwise the column keeps NDC_UPC and Description as
          ' candidates.
          If bTax = True Then
            If bOrderID = True Then
              If bLmtCd = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.RetPrice, InvoiceTableField.Value, oCurCol) = True Then
                      oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Value)
                      oPrevColumn.Name = InvoiceTableField.TaxType
                      oPrevColumn.HasFieldNames = ""
                      Continue For
                    End If
                    oCurCol.HasFieldNames = InvoiceTableField.NDC_UPC & InvoiceTableField.Description
                    Continue For
                  End If
                End If
              End If
            End If
          End If

          ' Only SetCalcTotal is tried here. If it returns False nothing is changed, and the
          ' column falls through to the rules below.
          If bKeys = True And bDesc = False Then
            If bLineNum = True Then
              If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.Amount, oCurCol) = True Then
                Continue For
              End If
            End If
          End If

          ' Or on two Booleans evaluates both sides, which has no side effect here because both
          ' flags are already computed. Either SKU or Qty qualifies the column.
          If bSKU Or bQty Then
            If bUnitPrice = True Then
              If bKeys = True Then
                If bLineNum = True And bQtyOrdered = False Then
                  oCurCol.Name = InvoiceTableField.ItemID
                  oCurCol.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          If bSKU Or bQty Then
            If bUnitPrice = True Then
              If bKeys = True And bLineNum = False Then
                If bQtyOrdered = True Then
                  oCurCol.Name = InvoiceTableField.ItemID
                  oCurCol.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If
          ' With LineNum and QtyOrdered, the candidates become ItemID, Tax and Description.
          If bSKU Or bQty Then
            If bUnitPrice = True Then
              If bKeys = True Then
                If bLineNum = True Then
                  If bQtyOrdered = True Then
                    oCurCol.HasFieldNames = InvoiceTableField.ItemID & InvoiceTableField.Tax & InvoiceTableField.Description
                    Continue For
                  End If
                End If
              End If
            End If
          End If

          ' Amount with UnitPrice and either LineNum or QtyOrdered. SetCalcTotal is tried with
          ' Rate and Amount. If it fails, those two names become the candidates instead of a Name.
          If bAmount = True Then
            If bUnitPrice = True Then
              If bLineNum Or bQtyOrdered Then
                If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.Amount, oCurCol) = True Then
                  Continue For
                End If
                oCurCol.HasFieldNames = InvoiceTableField.Rate & InvoiceTableField.Amount
                Continue For
              End If
            End If
          End If

          ' SKU or Qty with OrderID and LmtCd. SetCalcTotal is tried with Value and FullPrice, and
          ' on failure those two become the candidates.
          If bSKU Or bQty Then
            If bOrderID = True Then
              If bLmtCd = True Then
                If bLineNum Or bQtyOrdered Then
                  If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Value, InvoiceTableField.FullPrice, oCurCol) = True Then
                    Continue For
                  End If
                  oCurCol.HasFieldNames = InvoiceTableField.Value & InvoiceTableField.FullPrice
                  Continue For
                End If
              End If
            End If
          End If

        ' Position 4 begins with a rule that has no Continue For and a rule whose Continue For
        ' depends on SetCalcTotal. Both can change columns and still let the later position-4
        ' rules run.
        Case 4
          ' Sets the column to Amount but does not leave the Select, so the rules below still see
          ' the flags from before this rename.
          If bAmount = True Then
            If bUOM = True And bDesc = False Then
              If bLineNum = True Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
              End If
            End If
          End If
          ' The two neighbours are renamed before SetCalcTotal runs: UnitPrice becomes AmountNA
          ' and Amount becomes Rate. SetCalcTotal therefore works on the renamed table, and if it
          ' returns False these renames stay in place.
          If bMoreThan2UnitPrices = True Then
            If bSKU = True Then
              If bKeys = True And bDesc = False Then
                If bLineNum = True Then
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.AmountNA
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Amount)
                  oPrevColumn.Name = InvoiceTableField.Rate
                  oPrevColumn.HasFieldNames = ""
                  If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.Amount, oCurCol) = True Then
                    Continue For
                  End If
                End If
              End If
            End If
          End If
          ' Uses the three-field overload of SetCalcTotal with Rate, GrossAmount and Amount. A
          ' False result falls through to the rules below.
          If bMoreThan2Amounts = True And bDesc = False Then
            If bLineNum = True Then
              If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.GrossAmount, InvoiceTableField.Amount, oCurCol) = True Then
                Continue For
              End If
            End If
          End If
          ' Without Amount but with UOM and LineNum, the column itself is named Amount.
          If bAmount = False Then
            If bUOM = True Then
              If bLineNum = True Then
                oCurCol.Name = InvoiceTableField.Amount
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If

          ' Same pattern as the LmtCd rules at position 3, keyed on OrderID, ProjID and UOM.
          ' SetCalcTotal takes RetPrice, Value and NDC_UPC, and on success the Value neighbour
          ' becomes TaxType.
          If bOrderID = True Then
            If bProjID = True Then
              If bUOM = True Then
                If bLineNum = True Then
                  If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.RetPrice, InvoiceTableField.Value, InvoiceTableField.NDC_UPC, oCurCol) = True Then
                    oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Value)
                    oPrevColumn.Name = InvoiceTableField.TaxType
                    oPrevColumn.HasFieldNames = ""
                    Continue For
                  End If
                  ' Fallback: this column becomes NDC_UPC, and the Qty, Description and UnitPrice
                  ' neighbours become Description, Value and TaxType.
                  oCurCol.Name = InvoiceTableField.NDC_UPC
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.Description
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.Value
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.TaxType
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' QtyShipped instead of LineNum gives the same NDC_UPC name here but a different
          ' mapping: Description becomes Value, Qty becomes TaxType and UnitPrice becomes
          ' Description.
          If bOrderID = True Then
            If bProjID = True Then
              If bUOM = True Then
                If bQtyShipped = True Then
                  oCurCol.Name = InvoiceTableField.NDC_UPC
                  oCurCol.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                  oPrevColumn.Name = InvoiceTableField.Value
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                  oPrevColumn.Name = InvoiceTableField.TaxType
                  oPrevColumn.HasFieldNames = ""
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                  oPrevColumn.Name = InvoiceTableField.Description
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' Amount with QtyOrdered only gives RetPrice, while Amount with LineNum only, in the
          ' next rule, gives Amount.
          If bAmount = True And bLineNum = False Then
            If bQtyOrdered = True Then
              oCurCol.Name = InvoiceTableField.RetPrice
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If
          If bAmount = True Then
            If bLineNum = True And bQtyOrdered = False Then
              oCurCol.Name = InvoiceTableField.Amount
              oCurCol.HasFieldNames = ""
              Continue For
            End If
          End If

          ' bKeys with LmtCd. All three QtyShipped, QtyOrdered and LineNum flags shape these
          ' rules. The first needs LineNum only and tries SetCalcTotal with Rate and GrossTotal.
          If bKeys = True Then
            If bLmtCd = True Then
              If bLineNum = True And bQtyOrdered = False And bQtyShipped = False Then
                If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.GrossTotal, oCurCol) = True Then
                  ' The Rate column is looked up after SetCalcTotal returns, so the lookup sees
                  ' the table as SetCalcTotal left it.
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Rate)
                  oPrevColumn.Name = InvoiceTableField.RetPrice
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
                ' Fallback: this column becomes Tax, its Project neighbour RetPrice and its Qty
                ' neighbour Description.
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Project)
                oPrevColumn.Name = InvoiceTableField.RetPrice
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys = True Then
            If bLmtCd = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Project)
                oPrevColumn.Name = InvoiceTableField.RetPrice
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' QtyShipped without QtyOrdered adds a third neighbour rename (UnitPrice to Tax), and
          ' this column becomes TaxCode instead of Tax.
          If bKeys = True Then
            If bLmtCd = True And bQtyOrdered = False Then
              If bQtyShipped = True Then
                oCurCol.Name = InvoiceTableField.TaxCode
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Project)
                oPrevColumn.Name = InvoiceTableField.RetPrice
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.Tax
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' With LineNum and QtyOrdered, this column keeps three candidates while its Project
          ' neighbour is settled as RetPrice.
          If bKeys = True Then
            If bLmtCd = True Then
              If bLineNum = True Then
                If bQtyOrdered = True Then
                  oCurCol.HasFieldNames = InvoiceTableField.Tax & InvoiceTableField.GrossTotal & InvoiceTableField.Amount
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Project)
                  oPrevColumn.Name = InvoiceTableField.RetPrice
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
              End If
            End If
          End If

          ' bKeys with ProjID repeats the LmtCd pattern. Its fallbacks rename the Qty neighbour to
          ' Description first and then the Description neighbour to Project.
          If bKeys = True Then
            If bProjID = True Then
              If bLineNum = True And bQtyOrdered = False And bQtyShipped = False Then
                If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.GrossTotal, oCurCol) = True Then
                  oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Rate)
                  oPrevColumn.Name = InvoiceTableField.RetPrice
                  oPrevColumn.HasFieldNames = ""
                  Continue For
                End If
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                ' This Description lookup happens after the Qty neighbour was renamed to
                ' Description, so it may find that freshly renamed column. Reordering these two
                ' steps changes which column ends up as Project.
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.Project
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys = True Then
            If bProjID = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.Project
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys = True Then
            If bProjID = True And bQtyOrdered = False Then
              If bQtyShipped = True Then
                oCurCol.Name = InvoiceTableField.TaxCode
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Qty)
                oPrevColumn.Name = InvoiceTableField.Description
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Description)
                oPrevColumn.Name = InvoiceTableField.Project
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.Tax
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys = True Then
            If bProjID = True Then
              If bLineNum = True Then
                ' This rule needs QtyShipped absent as well. With LineNum, QtyOrdered and
                ' QtyShipped all set, no rule in this group applies.
                If bQtyOrdered = True And bQtyShipped = False Then
                  oCurCol.HasFieldNames = InvoiceTableField.Tax & InvoiceTableField.Amount
                  Continue For
                End If
              End If
            End If
          End If

          ' Either bKeys or at least two TotalPrices counts qualifies. The rules then require
          ' UnitPrice and split on LineNum, QtyOrdered and QtyShipped as before.
          If bKeys Or bMoreThan2Amounts Then
            If bUnitPrice = True Then
              If bLineNum = True And bQtyOrdered = False And bQtyShipped = False Then
                ' The three-field SetCalcTotal with Rate, GrossTotal and Amount. On failure this
                ' column becomes Tax and its UnitPrice neighbour AmountNA.
                If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Rate, InvoiceTableField.GrossTotal, InvoiceTableField.Amount, oCurCol) = True Then
                  Continue For
                End If
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys Or bMoreThan2Amounts Then
            If bUnitPrice = True And bLineNum = False Then
              If bQtyOrdered = True Then
                oCurCol.Name = InvoiceTableField.Tax
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          ' QtyShipped without QtyOrdered makes this column TaxCode. The UnitPrice and Amount
          ' neighbours become AmountNA and GrossTotal.
          If bKeys Or bMoreThan2Amounts Then
            If bUnitPrice = True And bQtyOrdered = False Then
              If bQtyShipped = True Then
                oCurCol.Name = InvoiceTableField.TaxCode
                oCurCol.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.UnitPrice)
                oPrevColumn.Name = InvoiceTableField.AmountNA
                oPrevColumn.HasFieldNames = ""
                oPrevColumn = obTable.Columns.FindColumn(oCurCol.Number, InvoiceTableField.Amount)
                oPrevColumn.Name = InvoiceTableField.GrossTotal
                oPrevColumn.HasFieldNames = ""
                Continue For
              End If
            End If
          End If
          If bKeys Or bMoreThan2Amounts Then
            If bUnitPrice = True Then
              If bLineNum = True And bQtyOrdered = True And bQtyShipped = False Then
                ' With LineNum and QtyOrdered but no QtyShipped, SetCalcTotal is tried with Value,
                ' FullPrice and GrossTotal. On failure the candidates become Tax, GrossTotal and
                ' Amount.
                If SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Value, InvoiceTableField.FullPrice, InvoiceTableField.GrossTotal, oCurCol) = True Then
                  Continue For
                End If
                oCurCol.HasFieldNames = InvoiceTableField.Tax & InvoiceTableField.GrossTotal & InvoiceTableField.Amount
                Continue For
              End If
            End If
          End If

        Case 5
          '// Fifth column can be LineTotal.
          If bAmount = True Then
            ' Amount with UOM and either LnItemNum or QtyShipped makes the column TaxCode.
            If bUOM = True Then
              If bLineNum = True Or bQtyShipped = True Then
                oCurCol.Name = InvoiceTableField.TaxCode
                oCurCol.HasFieldNames = ""
                Continue For
              End If
            End If
          End If

          ' The Boolean result of SetCalcTotal is not used here. This is the last rule, so nothing
          ' follows whether or not it succeeds.
          If bKeys = True Or bMoreThan2Amounts = True Then
            If bUnitPrice = True Then
              If bLineNum = True Or bQtyOrdered = True Then
                SetCalcTotal(oGlobals, obTable, obLine, iSelLine, InvoiceTableField.Value, InvoiceTableField.GrossTotal, InvoiceTableField.TaxStatus, oCurCol)
              End If
            End If
          End If

      End Select

    Next iIndex


    ' Form scans skip the check and the added columns entirely and always reach Return True.
    If oScanType <> PELMEVEL.Wrapper.Defines.OcrDocumentScanType.ocrFormScan Then
      ' OrElse stops at the first missing field, so when Value is absent the Qty lookup is not
      ' made. Either one missing makes the method return False with the loop's renames already
      ' applied.
      If obTable.Columns.Find(InvoiceTableField.Value) Is Nothing OrElse _
            obTable.Columns.Find(InvoiceTableField.Qty) Is Nothing Then
        Return False
      End If
      Dim oNewColumn As InvoiceTableColumn
      ' Four outcomes follow. No TaxStatus and no TaxAmount adds TaxCode and FullPrice. No
      ' TaxStatus with TaxAmount adds TaxCode only. TaxStatus without TaxAmount adds GrossAmount
      ' only. Both present adds nothing.
      Dim bTaxStatus As Boolean = obTable.Columns.Find(InvoiceTableField.TaxStatus) IsNot Nothing
      If bTaxStatus = False Then
        oNewColumn = New InvoiceTableColumn
        oNewColumn.Name = InvoiceTableField.TaxCode
        ' Number is taken from Count before Add, so each new column gets the next index. Example:
        ' with six columns numbered 0 to 5, TaxCode gets 6 and a following FullPrice column gets
        ' 7.
        oNewColumn.Number = obTable.Columns.Count
        obTable.Columns.Add(oNewColumn)
      End If
      Dim bTaxAmount As Boolean = obTable.Columns.Find(InvoiceTableField.TaxAmount) IsNot Nothing
      ' bTaxStatus is the value read before TaxCode may have been appended, so adding TaxCode
      ' never changes which branch is taken here.
      If bTaxStatus = False And bTaxAmount = False Then
        oNewColumn = New InvoiceTableColumn
        oNewColumn.Name = InvoiceTableField.FullPrice
        oNewColumn.Number = obTable.Columns.Count
        obTable.Columns.Add(oNewColumn)
      ElseIf bTaxStatus = True And bTaxAmount = False Then
        oNewColumn = New InvoiceTableColumn
        oNewColumn.Name = InvoiceTableField.GrossAmount
        oNewColumn.Number = obTable.Columns.Count
        obTable.Columns.Add(oNewColumn)
      End If

    End If


    ' Reached by every form scan and by every other scan that has both Value and Qty columns.
    Return True


  End Function
End Class
End Namespace
