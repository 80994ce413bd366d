' Copies the print-range form's filter settings into the shared aggregate-detail form gFrm集計明細.
' Each item enabled in gudt項目Data becomes a where flag plus lower and upper bounds in gPara基本.
' sub集計明細_共通項目作成 walks the items in a fixed order. For store, department, supplier, maker and
' season, a flag of 10 or 11 hands off to a helper that copies the codes ticked on the matching
' selection form into a compact array instead of a range. All writes land on the same gFrm集計明細
' instance, so gudt項目Data and the print-range form must be filled before the call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class mFrmSK2512B
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' For each enabled item, the form's text bounds are parsed with CLng. A From of 0 together
	''' with a To at or above the item's maximum code means "everything", and the code jumps past
	''' that item. When mintToTxtFlag is 1, both boxes give the range; otherwise the From value is
	''' used for both ends, so From 5 and To 20 become 5..5. Blank or non-numeric text makes CLng
	''' throw out of this method.
	''' </summary>
	Private Sub sub集計明細_共通項目作成()
		Dim w_DateTo As Long
		Dim w_DateFrom As Long
		Dim mFrm集計明細 As Frm集計明細.mFrm集計明細
		' Local alias of the shared instance, so writes through it change gFrm集計明細 itself.
		mFrm集計明細 = gFrm集計明細
		
		'基本項目追加
		If gudt項目Data(1).mintFlag <> 0 Then
			' When gintIni処理店舗 is 99999, the store filter comes from the screen; any other value
			' pins the filter to that one store.
			If gintIni処理店舗 = 99999 Then
				' Flags 10 and 11 mean stores were ticked individually, and they are stored as a
				' code list rather than a range.
				If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
					Call sub店舗_範囲_To_集計()
				ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then 
					' From 0 and To of at least 99999 is the full store range, so the store filter
					' is switched off explicitly. The other items only jump past their block and
					' leave their gPara基本 entry as it was.
					mFrm集計明細.gPara基本(3).blnWhereFlag = False
				Else
					mFrm集計明細.gPara基本(3).blnWhereFlag = True
					mFrm集計明細.gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
					mFrm集計明細.gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
				End If
			Else
				' Fixed store: both bounds equal gintIni処理店舗, so 123 gives 123..123.
				mFrm集計明細.gPara基本(3).blnWhereFlag = True
				mFrm集計明細.gPara基本(3).lngFrom = gintIni処理店舗
				mFrm集計明細.gPara基本(3).lngTo = gintIni処理店舗
			End If
		End If
		
		' gudt項目Data item numbers and gPara基本 slots are not paired one to one. Items 4 to 8 and 11
		' keep their numbers, but 9 goes to slot 10, 10 to 12, 12 to 9, 13 to 19, 14 to 15, 15 to
		' 20, 16 to 26, 17 to 27, 18 to 28, 19 to 29 and 20 to 35. This item, like several others,
		' tests for a flag of exactly 1.
		If gudt項目Data(4).mintFlag = 1 Then
			' The "everything" ceiling differs per item: 9999 here, 999999 for suppliers,
			' 999999999 for makers, 9999999999999 for products, staff and customers, and 999 for
			' color, size and season.
			If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
				GoTo L0
			End If
			mFrm集計明細.gPara基本(4).blnWhereFlag = True
			If gudt項目Data(4).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
				mFrm集計明細.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
			Else
				mFrm集計明細.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
				mFrm集計明細.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
			End If
		End If
L0: 
		
		If gudt項目Data(5).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
				GoTo L1
			End If
			mFrm集計明細.gPara基本(5).blnWhereFlag = True
			If gudt項目Data(5).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
				mFrm集計明細.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
			Else
				mFrm集計明細.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
				mFrm集計明細.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
			End If
		End If
L1: 
		
		
		' Department, supplier, maker and season accept any nonzero flag. A flag of 10 or 11
		' selects the list helper, and every other nonzero value uses the range boxes.
		If gudt項目Data(6).mintFlag <> 0 Then
			If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
				Call sub部門_範囲_To_集計()
			Else
				
				If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
					GoTo L2
				End If
				mFrm集計明細.gPara基本(6).blnWhereFlag = True
				If gudt項目Data(6).mintToTxtFlag = 1 Then
					mFrm集計明細.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
					mFrm集計明細.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
				Else
					mFrm集計明細.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
					mFrm集計明細.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
				End If
			End If
		End If
L2: 
		If gudt項目Data(7).mintFlag <> 0 Then
			If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
				Call sub仕入先_範囲_To_集計()
				
			Else
				If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
					GoTo L3
				End If
				mFrm集計明細.gPara基本(7).blnWhereFlag = True
				If gudt項目Data(7).mintToTxtFlag = 1 Then
					mFrm集計明細.gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
					mFrm集計明細.gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
				Else
					mFrm集計明細.gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
					mFrm集計明細.gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
				End If
			End If
		End If
L3: 
		If gudt項目Data(8).mintFlag <> 0 Then
			If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
				Call subメーカー_範囲_To_集計()
			Else
				
				If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
					GoTo L4
				End If
				mFrm集計明細.gPara基本(8).blnWhereFlag = True
				If gudt項目Data(8).mintToTxtFlag = 1 Then
					mFrm集計明細.gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
					mFrm集計明細.gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
				Else
					mFrm集計明細.gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
					mFrm集計明細.gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
				End If
			End If
		End If
L4: 
		' Item 12 writes slot 9, not slot 12.
		If gudt項目Data(12).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
				GoTo L5
			End If
			mFrm集計明細.gPara基本(9).blnWhereFlag = True
			If gudt項目Data(12).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
				mFrm集計明細.gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
			Else
				mFrm集計明細.gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
				mFrm集計明細.gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
			End If
		End If
L5: 
		
		' Item 9 is enabled by any nonzero flag, unlike the neighbouring items, which need exactly
		' 1.
		If gudt項目Data(9).mintFlag <> 0 Then
			' The 13-digit ceiling is beyond Integer but fits in the Long that CLng returns.
			If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
				GoTo L6
			End If
			mFrm集計明細.gPara基本(10).blnWhereFlag = True
			If gudt項目Data(9).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
				mFrm集計明細.gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
			Else
				mFrm集計明細.gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
				mFrm集計明細.gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
			End If
		End If
L6: 
		
		If gudt項目Data(11).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
				GoTo L7
			End If
			mFrm集計明細.gPara基本(11).blnWhereFlag = True
			If gudt項目Data(11).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
				mFrm集計明細.gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
			Else
				mFrm集計明細.gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
				mFrm集計明細.gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
			End If
		End If
L7: 
		' Item 10 fills slot 12, while item 11 above fills slot 11.
		If gudt項目Data(10).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
				GoTo L8
			End If
			mFrm集計明細.gPara基本(12).blnWhereFlag = True
			If gudt項目Data(10).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
				mFrm集計明細.gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
			Else
				mFrm集計明細.gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
				mFrm集計明細.gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
			End If
		End If
L8: 
		If gudt項目Data(13).mintFlag = 1 Then
			' This item uses exact equality rather than "at or above". Only From 0 with To exactly
			' 999999999 skips the filter, so a larger To still sets a range.
			If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
				GoTo L9
			End If
			mFrm集計明細.gPara基本(19).blnWhereFlag = True
			If gudt項目Data(13).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
				mFrm集計明細.gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
			Else
				mFrm集計明細.gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
				mFrm集計明細.gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
			End If
			
		End If
L9: 
		If gudt項目Data(14).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
				GoTo L10
			End If
			mFrm集計明細.gPara基本(15).blnWhereFlag = True
			If gudt項目Data(14).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
				mFrm集計明細.gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
			Else
				mFrm集計明細.gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
				mFrm集計明細.gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
			End If
		End If
L10: 
		If gudt項目Data(15).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
				GoTo L11
			End If
			mFrm集計明細.gPara基本(20).blnWhereFlag = True
			If gudt項目Data(15).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
				mFrm集計明細.gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
			Else
				mFrm集計明細.gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
				mFrm集計明細.gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
			End If
		End If
L11: 
		If gudt項目Data(16).mintFlag = 1 Then
			' Product-number bounds stay as text. The From box is trimmed and must be empty, and
			' the untrimmed To box must sort at or above fifteen 'z' characters. Values go to
			' gstrHINBANFrom and gstrHINBANTo, while only the flag is set in slot 26.
			If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
				GoTo L12
			End If
			mFrm集計明細.gPara基本(26).blnWhereFlag = True
			If gudt項目Data(16).mintToTxtFlag = 1 Then
				mFrm集計明細.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
				mFrm集計明細.gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
			Else
				mFrm集計明細.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
				mFrm集計明細.gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
			End If
		End If
L12: 
		If gudt項目Data(17).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
				GoTo L13
			End If
			mFrm集計明細.gPara基本(27).blnWhereFlag = True
			If gudt項目Data(17).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
				mFrm集計明細.gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
			Else
				mFrm集計明細.gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
				mFrm集計明細.gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
			End If
		End If
L13: 
		If gudt項目Data(18).mintFlag = 1 Then
			If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
				GoTo L14
			End If
			mFrm集計明細.gPara基本(28).blnWhereFlag = True
			If gudt項目Data(18).mintToTxtFlag = 1 Then
				mFrm集計明細.gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
				mFrm集計明細.gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
			Else
				mFrm集計明細.gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
				mFrm集計明細.gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
			End If
		End If
L14: 
		' Season behaves like department: flags 10 and 11 build a list, and other nonzero flags
		' use the range boxes.
		If gudt項目Data(19).mintFlag <> 0 Then
			If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
				Call sub季節_範囲_To_集計()
				
			Else
				If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
					GoTo L15
				End If
				mFrm集計明細.gPara基本(29).blnWhereFlag = True
				If gudt項目Data(19).mintToTxtFlag = 1 Then
					mFrm集計明細.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
					mFrm集計明細.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
				Else
					mFrm集計明細.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
					mFrm集計明細.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
				End If
			End If
		End If
L15: 
		
		' Dropping the slashes turns "12/34/56" into 123456.
		w_DateFrom = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
		w_DateTo = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
		' Both dates were parsed above regardless of this flag, so unparsable date text raises
		' even when the date filter is off.
		If gudt項目Data(20).mintFlag = 1 Then
			' From 0 with To of 99999999 or more means no date filter. Otherwise the digit-only
			' dates go straight into slot 35, and there is no single-value mode.
			If w_DateFrom = 0 And w_DateTo >= 99999999 Then
				GoTo L16
			End If
			mFrm集計明細.gPara基本(35).blnWhereFlag = True
			mFrm集計明細.gPara基本(35).lngFrom = w_DateFrom
			mFrm集計明細.gPara基本(35).lngTo = w_DateTo
		End If
L16: 
		' Clears only this local reference; the shared form keeps everything written above.
		mFrm集計明細 = Nothing
	End Sub
	
	''' <summary>
	''' Rebuilds the store code list from the store selection form. The target array is emptied,
	''' then each ticked entry's code is appended in order, and mintTENPO_Free_MAX ends as the
	''' number appended. For example, with six entries and only indexes 1 and 4 ticked,
	''' mudtTENPO_SET holds those two codes at 0 and 1, and the count is 2.
	''' </summary>
	Private Sub sub店舗_範囲_To_集計()
		Dim MaxCnt As Integer
		Dim ck As Integer
		Dim I As Integer
		Dim mFrm集計明細 As Frm集計明細.mFrm集計明細
		MaxCnt = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
		mFrm集計明細 = gFrm集計明細
		
		' ck is the last filled index, starting at -1 so that the first ticked store lands at 0.
		ck = - 1
		
		' The where flag and list mode are set even when nothing is ticked; in that case the array
		' stays empty and the count stays 0.
		mFrm集計明細.gPara基本(3).blnWhereFlag = True
		' ReDim to upper bound -1 gives a zero-length array, discarding any list left from an
		' earlier call.
		ReDim mFrm集計明細.mudtTENPO_SET(-1)
		mFrm集計明細.mintTENPO_Free_MAX = 0
		mFrm集計明細.mblnTenpoFree = True
		' Only the first mintTenpo_Max entries of the selection array are read.
		For I = 0 To MaxCnt - 1
			If (gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).blnTSEL = True) Then
				ck = ck + 1
				' The count is always one more than the last index, so after the loop it equals
				' the number of ticked stores.
				mFrm集計明細.mintTENPO_Free_MAX = ck + 1
				' Preserve keeps the codes already copied while the array grows by one per tick.
				ReDim Preserve mFrm集計明細.mudtTENPO_SET(ck)
				mFrm集計明細.mudtTENPO_SET(ck) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).intCd
				
			End If
		Next 
		mFrm集計明細 = Nothing
	End Sub
	
#Region "範囲GET関数"
    '''******************************************************************************
    ''' <summary>部門_範囲_To_集計</summary>
    ''' <remarks>部門_範囲_SETを、集計明細下限・上限値に設定する</remarks>
    '''******************************************************************************
    Private Sub sub部門_範囲_To_集計()

        Dim intI As Integer
        Dim intCNT As Integer

        With gFrm集計明細
            '集計明細
            intCNT = -1

            ' Same list copy as the store helper, writing department slot 6 and reading blnBSEL as
            ' the tick.
            gFrm集計明細.gPara基本(6).blnWhereFlag = True
            ' Empties the department list so only this call's ticks remain.
            ReDim gFrm集計明細.mudtBUMON_SET(-1)
            gFrm集計明細.mintBUMON_Free_MAX = 0
            gFrm集計明細.mblnBumonFree = True
            For intI = 0 To ModSK2512BA_Main.gFrmプリント範囲.gFrm部門選択.mintBumon_Max - 1
                If (ModSK2512BA_Main.gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL) Then
                    intCNT = intCNT + 1
                    gFrm集計明細.mintBUMON_Free_MAX = intCNT + 1
                    ' Grows the list by one and keeps earlier codes, so the list stays in
                    ' selection-form order.
                    ReDim Preserve gFrm集計明細.mudtBUMON_SET(intCNT)
                    gFrm集計明細.mudtBUMON_SET(intCNT) = ModSK2512BA_Main.gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next
        End With

    End Sub
    '''******************************************************************************
    ''' <summary>仕入先_範囲_To_集計</summary>
    ''' <remarks>仕入先_範囲_SETを、集計明細下限・上限値に設定する</remarks>
    '''******************************************************************************
    Private Sub sub仕入先_範囲_To_集計()

        Dim intI As Integer
        Dim intCNT As Integer

        With gFrm集計明細
            '集計明細
            intCNT = -1

            ' Supplier version of the list copy: it writes slot 7 and reads mudtSiire_SET up to
            ' mintSiire_Max.
            gFrm集計明細.gPara基本(7).blnWhereFlag = True
            ReDim gFrm集計明細.mudtSIIRE_SET(-1)
            gFrm集計明細.mintSIIRE_Free_MAX = 0
            gFrm集計明細.mblnSiireFree = True
            For intI = 0 To ModSK2512BA_Main.gFrmプリント範囲.gFrm仕入選択.mintSiire_Max - 1
                If (ModSK2512BA_Main.gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL) Then
                    intCNT = intCNT + 1
                    ' After the loop, mintSIIRE_Free_MAX equals the number of ticked suppliers, or
                    ' 0 if none were ticked.
                    gFrm集計明細.mintSIIRE_Free_MAX = intCNT + 1
                    ReDim Preserve gFrm集計明細.mudtSIIRE_SET(intCNT)
                    gFrm集計明細.mudtSIIRE_SET(intCNT) = ModSK2512BA_Main.gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next
        End With

    End Sub
    '''******************************************************************************
    ''' <summary>メーカー_範囲_To_集計</summary>
    ''' <remarks>メーカー_範囲_SETを、集計明細下限・上限値に設定する</remarks>
    '''******************************************************************************
    Private Sub subメーカー_範囲_To_集計()

        Dim intI As Integer
        Dim intCNT As Integer

        With gFrm集計明細
            '集計明細
            intCNT = -1

            ' Maker version: it writes slot 8 and reads mudtmaker_SET up to mintmaker_Max.
            gFrm集計明細.gPara基本(8).blnWhereFlag = True
            ReDim gFrm集計明細.mudtMAKER_SET(-1)
            gFrm集計明細.mintMAKER_Free_MAX = 0
            gFrm集計明細.mblnMakerFree = True
            For intI = 0 To ModSK2512BA_Main.gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max - 1
                If (ModSK2512BA_Main.gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL) Then
                    intCNT = intCNT + 1
                    ' The maker count tracks the last index plus one, matching the length of
                    ' mudtMAKER_SET.
                    gFrm集計明細.mintMAKER_Free_MAX = intCNT + 1
                    ReDim Preserve gFrm集計明細.mudtMAKER_SET(intCNT)
                    gFrm集計明細.mudtMAKER_SET(intCNT) = ModSK2512BA_Main.gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next
        End With

    End Sub
    '''******************************************************************************
    ''' <summary>季節_範囲_To_集計</summary>
    ''' <remarks>季節_範囲_SETを、集計明細下限・上限値に設定する</remarks>
    '''******************************************************************************
    Private Sub sub季節_範囲_To_集計()

        Dim intI As Integer
        Dim intCNT As Integer

        With gFrm集計明細
            '集計明細
            intCNT = -1

            ' Season version: it writes slot 29, the same slot the range path in the main routine
            ' uses for season.
            gFrm集計明細.gPara基本(29).blnWhereFlag = True
            ReDim gFrm集計明細.mudtKISETU_SET(-1)
            gFrm集計明細.mintKISETU_Free_MAX = 0
            gFrm集計明細.mblnKisetuFree = True
            For intI = 0 To ModSK2512BA_Main.gFrmプリント範囲.gFrm季節選択.mintKisetu_Max - 1
                If (ModSK2512BA_Main.gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL) Then
                    intCNT = intCNT + 1
                    ' The season count ends equal to the length of mudtKISETU_SET.
                    gFrm集計明細.mintKISETU_Free_MAX = intCNT + 1
                    ReDim Preserve gFrm集計明細.mudtKISETU_SET(intCNT)
                    gFrm集計明細.mudtKISETU_SET(intCNT) = ModSK2512BA_Main.gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If
            Next
        End With

    End Sub
#End Region

End Class
