' Writes Excel SUBTOTAL formulas for one subtotal or grand-total row of the lower spreadsheet into
' the XlsCreator1 workbook, and declares a sales structure and two level enums.
' OutPutSyoukeiSelect reads the row label in column 8 to pick which of the caller's start rows
' bounds the sum. It maps each kept spreadsheet column to an output column, moving to a new sheet
' through HeyaNM once SheetMaxCol is passed. It then stores the next group's start row back
' through the matching ByRef argument, so the caller must pass the same variables on every call.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class frm_SummarySheet


#Region "Private Sub OutPutSyoukeiSelect"
	''' <summary>
	''' Output columns begin at 8 and spreadsheet columns at LowcolCount + 9. Each formula uses
	''' subtotal(9,...), which sums the range but skips other SUBTOTAL cells, so nested group
	''' subtotals are not counted twice. LowRowCount and LowcolCount are ByVal, so the advances made
	''' here stay local.
	''' </summary>
	Private Sub OutPutSyoukeiSelect(ByVal CellCol As Integer, ByVal MaxRow As Integer, ByVal LowRowCount As Integer, ByRef StartTotalKouku As Integer, ByRef StartTotalZone As Integer, ByRef StartTotalTou As Integer, ByRef StartTotalNaigai As Integer, ByRef StartTotalType As Integer, ByRef StartTotalStep As Integer, ByVal LastSheetCol As Integer, ByVal LowcolCount As Integer)
		Dim CellPos As String = ""
		Dim LowerCol As Integer = 8
		Dim colpage As Integer = 0
		Dim SumCount As Integer = 0
		Dim RowCountStart As Integer = 2
		Dim Ilen As Integer = spd_Lower_Sheet1.Rows.Count

		Try

			With XlsCreator1
				' Every call starts on sheet 0. colpage counts sheets.
				.SheetNo = colpage
				If spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "工区" Then
					' LowerCol moves on only for a spreadsheet column that OutRoomInfo writes: one whose
					' last row (合計) is not "0".
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							' Past SheetMaxCol, output moves to the next sheet at column 8 after
							' HeyaNM fills that sheet. For example, with SheetMaxCol 20, columns 8
							' to 20 hold 13 kept columns, so the 14th lands in column 8 of the
							' next sheet.
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							' The letter comes from LowerCol + 1 while Pos gets LowerCol, so the
							' two counts are offset by one and must be changed together.
							CellPos = number2alphabet(LowerCol + 1)

							' A blank label-row cell writes no formula but still uses up an output
							' column, because LowerCol advances anyway.
							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								' For example, StartTotalKouku 12 and MaxRow 40 sum rows 12 to 40
								' of the column named by CellPos.
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalKouku & ":" & CellPos & MaxRow & ")", "")
							End If

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While


					' Skips following rows whose column 7 ends in 小計. For example, with MaxRow 40
					' and no further 小計 row, the next start is 42; one more 小計 row makes it 43. If
					' the sheet ends first, the start row is left unchanged.
					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalKouku = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While

				ElseIf spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "ゾーン" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							CellPos = number2alphabet(LowerCol + 1)

							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalZone & ":" & CellPos & MaxRow & ")", "")
							End If

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While

					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalZone = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While

				ElseIf spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "棟" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							CellPos = number2alphabet(LowerCol + 1)

							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalTou & ":" & CellPos & MaxRow & ")", "")
							End If

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While
					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalTou = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While

				ElseIf spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "内外" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							CellPos = number2alphabet(LowerCol + 1)

							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalNaigai & ":" & CellPos & MaxRow & ")", "")
							End If

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While
					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalNaigai = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While

				ElseIf spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "タイプ" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							CellPos = number2alphabet(LowerCol + 1)

							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalType & ":" & CellPos & MaxRow & ")", "")
							End If

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While
					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalType = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While

				ElseIf spd_Lower_Sheet1.Cells(LowRowCount, 8).Value = "階" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If
							CellPos = number2alphabet(LowerCol + 1)
							If spd_Lower_Sheet1.Cells(LowRowCount, LowcolCount + 9).Value <> "" Then
								Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & StartTotalStep & ":" & CellPos & MaxRow & ")", "")
							End If
							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While

					While LowRowCount + 1 < spd_Lower_Sheet1.RowCount
						If spd_Lower_Sheet1.Cells(LowRowCount + 1, 7).Value Like "*小計" = False Then
							StartTotalStep = MaxRow + RowCountStart
							Exit While
						End If
						LowRowCount = LowRowCount + 1
						RowCountStart = RowCountStart + 1
					End While
				End If

				' This loop writes only when no label branch ran, because each branch leaves
				' LowcolCount + 9 at or past the column count.
				If spd_Lower_Sheet1.Cells(LowRowCount, 7).Value = "合計" Then
					While LowcolCount + 9 < spd_Lower_Sheet1.Columns.Count
						If spd_Lower_Sheet1.Cells(Ilen - 1, LowcolCount + 9).Value <> "0" Then
							If Not LowerCol <= SheetMaxCol Then
								colpage = colpage + 1
								.SheetNo = colpage
								Call HeyaNM(MaxRow, LowRowCount)
								LowerCol = 8
								SumCount = SumCount + 1
							End If

							CellPos = number2alphabet(LowerCol + 1)

							' The grand total starts at the fixed row 30, not at a tracked start
							' row. SUBTOTAL ignores the group subtotal rows inside that range.
							Call .Pos(LowerCol, MaxRow).Func("=subtotal(9," & CellPos & 30 & ":" & CellPos & MaxRow & ")", "")

							LowerCol = LowerCol + 1
						End If
						LowcolCount = LowcolCount + 1
					End While
				End If
			End With
		Catch obug As Exception
			' On failure, formulas already written stay in the workbook, and start rows not yet
			' updated keep their old values.
			MsgBox(obug.Message, vbCritical)
		End Try
	End Sub

#End Region


#Region "区画構造体"
	''' <summary>
	''' The arrays are not sized here, so they are Nothing until they are ReDimmed.
	''' </summary>
	Public Structure SalesTable
		Public strProductName As String
		Public lngVolume() As Long
		Public lngProceeds() As Long
	End Structure
#End Region

#Region "左側のメニュー"
	Private Enum enNodeL
		all = 0				'全て
		tou = 1				'棟
		nai = 2				'内外
		you = 3				'用途
		kai = 4				'階
		hey = 5				'部屋
		mei = 6				'名称
	End Enum
#End Region
	''' <summary>
	''' 用途 is 8 here but 3 in enNodeL, so the two enums cannot be cast into each other.
	''' </summary>
	Private Enum enumTreeLevel
		全て = 0 '層
		工区 = 1
		ゾーン = 2
		棟 = 3
		内外 = 4
		タイプ = 5
		階 = 6
		部屋 = 7
		用途 = 8
	End Enum

End Class
