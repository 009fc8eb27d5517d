' Builds the filter conditions on gFrm集計明細 from the entries on the print-range form gFrmプリント範囲.
' For each item enabled in gudt項目Data, it reads that item's From/To text boxes. Unless the pair
' spans the item's whole code range, it sets blnWhereFlag, lngFrom and lngTo on the matching
' gPara基本 slot. When store or department has flag 10 or 11, the two helper subs instead copy the
' individually ticked codes from the selection forms into arrays on gFrm集計明細. The print-range form
' and its selection forms must already hold the user's input before sub集計明細_共通項目作成 runs, because
' values are read from them at call time.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DataDynamics.ActiveReports
Partial Public Class mFrmMT2701
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Each gudt項目Data index maps to its own gPara基本 slot, and the numbers do not always match: 12
	''' feeds slot 9, 9 feeds 10, 10 feeds 12, 13 feeds 19, 14 feeds 15, 15 feeds 20, and 16 to 19
	''' feed slots 26 to 29. For most items, mintToTxtFlag = 1 takes both bounds. Any other value
	''' copies the From box into both bounds, giving a single-code range.
	''' </summary>
	Private Sub sub集計明細_共通項目作成()
		'項目の選択条件を作成
		With gFrm集計明細
			'店舗
			If gudt項目Data(1).mintFlag <> 0 Then
				' Any configured store other than 99999 pins both bounds to that one store, so the
				' store text boxes are not read.
				If gintIni処理店舗 = 99999 Then
					' Flags 10 and 11 switch to the selection-list path instead of a From/To
					' range. Department, supplier, maker and season use the same switch.
					If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
						sub店舗_範囲_To_集計()
					Else
						' Example: From 0 and To 99999 leave slot 3 unfiltered, while From 5 and
						' To 20 give lngFrom 5 and lngTo 20. Here the store range takes both boxes
						' with no mintToTxtFlag check. Both boxes must hold numeric text for CLng
						' to convert them.
						If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
							.gPara基本(3).blnWhereFlag = (False)
						Else
							.gPara基本(3).blnWhereFlag = (True)
							.gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text
							.gPara基本(3).lngTo = gFrmプリント範囲.txt店舗To.Text
						End If
					End If
				Else
					'対象店舗が指定されている場合
					.gPara基本(3).blnWhereFlag = (True)
					.gPara基本(3).lngFrom = gintIni処理店舗
					.gPara基本(3).lngTo = gintIni処理店舗
				End If
			End If

			'大分類
			If gudt項目Data(4).mintFlag = 1 Then
				' When From is 0 and To is 9999 or more, nothing is written and slot 4 keeps
				' whatever it held. Example: From 3 and To 7 give 3..7 with mintToTxtFlag 1, and
				' 3..3 otherwise.
				If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
				Else
					.gPara基本(4).blnWhereFlag = (True)
					If gudt項目Data(4).mintToTxtFlag = 1 Then
						.gPara基本(4).lngFrom = gFrmプリント範囲.txt大分類From.Text
						.gPara基本(4).lngTo = gFrmプリント範囲.txt大分類To.Text
					Else
						.gPara基本(4).lngFrom = gFrmプリント範囲.txt大分類From.Text
						.gPara基本(4).lngTo = gFrmプリント範囲.txt大分類From.Text
					End If
				End If
			End If

			'中分類
			If gudt項目Data(5).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
				Else
					.gPara基本(5).blnWhereFlag = (True)
					If gudt項目Data(5).mintToTxtFlag = 1 Then
						.gPara基本(5).lngFrom = gFrmプリント範囲.txt分類From.Text
						.gPara基本(5).lngTo = gFrmプリント範囲.txt分類To.Text
					Else
						.gPara基本(5).lngFrom = gFrmプリント範囲.txt分類From.Text
						.gPara基本(5).lngTo = gFrmプリント範囲.txt分類From.Text
					End If
				End If
			End If
			'部門
			If gudt項目Data(6).mintFlag <> 0 Then
				If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
					sub部門_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
					Else
						.gPara基本(6).blnWhereFlag = (True)
						If gudt項目Data(6).mintToTxtFlag = 1 Then
							.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
							.gPara基本(6).lngTo = gFrmプリント範囲.txt部門To.Text
						Else
							.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
							.gPara基本(6).lngTo = gFrmプリント範囲.txt部門From.Text
						End If
					End If
				End If
			End If
			'仕入先
			If gudt項目Data(7).mintFlag <> 0 Then
				If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
					sub仕入先_範囲_To_集計()
				Else
					' Each item's full-range threshold follows its code width: 9999 for most,
					' 999999 for supplier, 999999999 for maker, and 999 for color, size and
					' season.
					If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
					Else
						.gPara基本(7).blnWhereFlag = (True)
						If gudt項目Data(7).mintToTxtFlag = 1 Then
							.gPara基本(7).lngFrom = gFrmプリント範囲.txt仕入先From.Text
							.gPara基本(7).lngTo = gFrmプリント範囲.txt仕入先To.Text
						Else
							.gPara基本(7).lngFrom = gFrmプリント範囲.txt仕入先From.Text
							.gPara基本(7).lngTo = gFrmプリント範囲.txt仕入先From.Text
						End If
					End If
				End If
			End If
			'メーカー
			If gudt項目Data(8).mintFlag <> 0 Then
				If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
					subメーカー_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
					Else
						.gPara基本(8).blnWhereFlag = (True)
						If gudt項目Data(8).mintToTxtFlag = 1 Then
							.gPara基本(8).lngFrom = gFrmプリント範囲.txtメーカーFrom.Text
							.gPara基本(8).lngTo = gFrmプリント範囲.txtメーカーTo.Text
						Else
							.gPara基本(8).lngFrom = gFrmプリント範囲.txtメーカーFrom.Text
							.gPara基本(8).lngTo = gFrmプリント範囲.txtメーカーFrom.Text
						End If
					End If
				End If
			End If
			'クラス
			If gudt項目Data(12).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
				Else
					.gPara基本(9).blnWhereFlag = (True)
					If gudt項目Data(12).mintToTxtFlag = 1 Then
						.gPara基本(9).lngFrom = gFrmプリント範囲.txtクラスFrom.Text
						.gPara基本(9).lngTo = gFrmプリント範囲.txtクラスTo.Text
					Else
						.gPara基本(9).lngFrom = gFrmプリント範囲.txtクラスFrom.Text
						.gPara基本(9).lngTo = gFrmプリント範囲.txtクラスFrom.Text
					End If
				End If
			End If
			'商品
			If gudt項目Data(9).mintFlag <> 0 Then
				' The thirteen-digit threshold exceeds the Integer range, so CLng's Long result is
				' needed for this comparison.
				If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
				Else
					.gPara基本(10).blnWhereFlag = (True)
					If gudt項目Data(9).mintToTxtFlag = 1 Then
						.gPara基本(10).lngFrom = gFrmプリント範囲.txt商品From.Text
						.gPara基本(10).lngTo = gFrmプリント範囲.txt商品To.Text
					Else
						.gPara基本(10).lngFrom = gFrmプリント範囲.txt商品From.Text
						.gPara基本(10).lngTo = gFrmプリント範囲.txt商品From.Text
					End If
				End If
			End If
			'担当者
			If gudt項目Data(11).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
				Else
					.gPara基本(11).blnWhereFlag = (True)
					If gudt項目Data(11).mintToTxtFlag = 1 Then
						.gPara基本(11).lngFrom = gFrmプリント範囲.txt担当者From.Text
						.gPara基本(11).lngTo = gFrmプリント範囲.txt担当者To.Text
					Else
						.gPara基本(11).lngFrom = gFrmプリント範囲.txt担当者From.Text
						.gPara基本(11).lngTo = gFrmプリント範囲.txt担当者From.Text
					End If
				End If
			End If

			'得意先
			If gudt項目Data(10).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
				Else
					.gPara基本(12).blnWhereFlag = (True)
					If gudt項目Data(10).mintToTxtFlag = 1 Then
						.gPara基本(12).lngFrom = gFrmプリント範囲.txt得意先From.Text
						.gPara基本(12).lngTo = gFrmプリント範囲.txt得意先To.Text
					Else
						.gPara基本(12).lngFrom = gFrmプリント範囲.txt得意先From.Text
						.gPara基本(12).lngTo = gFrmプリント範囲.txt得意先From.Text
					End If
				End If
			End If
			'委託区分
			If gudt項目Data(13).mintFlag = 1 Then
				' Here only a To of exactly 999999999 counts as the full range, because of =
				' instead of >=. A larger To still sets the condition.
				If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
				Else
					.gPara基本(19).blnWhereFlag = (True)
					If gudt項目Data(13).mintToTxtFlag = 1 Then
						.gPara基本(19).lngFrom = gFrmプリント範囲.txt委託From.Text
						.gPara基本(19).lngTo = gFrmプリント範囲.txt委託To.Text
					Else
						.gPara基本(19).lngFrom = gFrmプリント範囲.txt委託From.Text
						.gPara基本(19).lngTo = gFrmプリント範囲.txt委託From.Text
					End If
				End If
			End If


			'レポート
			If gudt項目Data(14).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
				Else
					.gPara基本(15).blnWhereFlag = (True)
					If gudt項目Data(14).mintToTxtFlag = 1 Then
						.gPara基本(15).lngFrom = gFrmプリント範囲.txtレポートFrom.Text
						.gPara基本(15).lngTo = gFrmプリント範囲.txtレポートTo.Text
					Else
						.gPara基本(15).lngFrom = gFrmプリント範囲.txtレポートFrom.Text
						.gPara基本(15).lngTo = gFrmプリント範囲.txtレポートFrom.Text
					End If
				End If
			End If
			'レジ
			If gudt項目Data(15).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
				Else
					.gPara基本(20).blnWhereFlag = (True)
					If gudt項目Data(15).mintToTxtFlag = 1 Then
						.gPara基本(20).lngFrom = gFrmプリント範囲.txtレジFrom.Text
						.gPara基本(20).lngTo = gFrmプリント範囲.txtレジTo.Text
					Else
						.gPara基本(20).lngFrom = gFrmプリント範囲.txtレジFrom.Text
						.gPara基本(20).lngTo = gFrmプリント範囲.txtレジFrom.Text
					End If
				End If
			End If
			'品番
			If gudt項目Data(16).mintFlag = 1 Then
				' Product numbers are compared as text. The condition is skipped only when From is
				' blank after trimming and To sorts at or after the fifteen-z string. The bounds
				' go into the string fields gstrHINBANFrom and gstrHINBANTo untrimmed, and slot 26
				' receives only the flag.
				If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
					'条件無し
				Else
					.gPara基本(26).blnWhereFlag = (True)
					If gudt項目Data(16).mintToTxtFlag = 1 Then
						.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
						.gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
					Else
						.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
						.gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
					End If
				End If
			End If
			'カラー
			If gudt項目Data(17).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
				Else
					.gPara基本(27).blnWhereFlag = (True)
					If gudt項目Data(17).mintToTxtFlag = 1 Then
						.gPara基本(27).lngFrom = gFrmプリント範囲.txtカラーFrom.Text
						.gPara基本(27).lngTo = gFrmプリント範囲.txtカラーTo.Text
					Else
						.gPara基本(27).lngFrom = gFrmプリント範囲.txtカラーFrom.Text
						.gPara基本(27).lngTo = gFrmプリント範囲.txtカラーFrom.Text
					End If
				End If
			End If
			'サイズ
			If gudt項目Data(18).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
				Else
					.gPara基本(28).blnWhereFlag = (True)
					If gudt項目Data(18).mintToTxtFlag = 1 Then
						.gPara基本(28).lngFrom = gFrmプリント範囲.txtサイズFrom.Text
						.gPara基本(28).lngTo = gFrmプリント範囲.txtサイズTo.Text
					Else
						.gPara基本(28).lngFrom = gFrmプリント範囲.txtサイズFrom.Text
						.gPara基本(28).lngTo = gFrmプリント範囲.txtサイズFrom.Text
					End If
				End If
			End If
			'季節
			If gudt項目Data(19).mintFlag <> 0 Then
				If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
					' Flag 10 or 11 on season hands the work to sub季節_範囲_To_集計, so no range from
					' the season text boxes is written.
					sub季節_範囲_To_集計()

				Else
					If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
					Else
						.gPara基本(29).blnWhereFlag = (True)
						If gudt項目Data(19).mintToTxtFlag = 1 Then
							.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
							.gPara基本(29).lngTo = gFrmプリント範囲.txt季節To.Text
						Else
							.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
							.gPara基本(29).lngTo = gFrmプリント範囲.txt季節From.Text
						End If
					End If
				End If
			End If
		End With
	End Sub
	''' <summary>
	''' Copies the store codes ticked on gFrm店舗選択 into gFrm集計明細.mudtTENPO_SET without gaps, and sets
	''' mintTENPO_Free_MAX to their count. Example: with mintTenpo_Max 5 and rows 1 and 3 ticked,
	''' the array gets two entries, the codes of rows 1 and 3, and the count is 2.
	''' </summary>
	Private Sub sub店舗_範囲_To_集計()
		Dim intCount As Integer
		Dim intRow As Integer
		Dim intMAX As Integer
		intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
		With gFrm集計明細
			intRow = -1
			' The where flag and mblnTenpoFree are set even when nothing is ticked. In that case
			' the array stays empty and the count stays 0.
			.gPara基本(3).blnWhereFlag = True
			''エリアクリア
			ReDim .mudtTENPO_SET(-1)

			.mintTENPO_Free_MAX = 0
			''フリー指定
			.mblnTenpoFree = True


			For intCount = 0 To intMAX - 1
				If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCount).blnTSEL = True Then
					' intRow starts at -1 so the first ticked row lands at index 0. The count is
					' refreshed as intRow + 1 after every hit.
					intRow = intRow + 1

					.mintTENPO_Free_MAX = intRow + 1
					' Preserve keeps the codes already copied while the array grows by one element
					' per ticked row.
					ReDim Preserve .mudtTENPO_SET(intRow)
					.mudtTENPO_SET(intRow) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCount).intCd

				End If
			Next intCount

		End With
	End Sub
	''' <summary>
	''' Department counterpart of the store helper. It scans mintBumon_Max rows of gFrm部門選択 and
	''' packs the codes with blnBSEL set into mudtBUMON_SET. It records their number in
	''' mintBUMON_Free_MAX and marks slot 6 and mblnBumonFree.
	''' </summary>
	Private Sub sub部門_範囲_To_集計()
		Dim intCount As Integer
		Dim intRow As Integer
		Dim intMAX As Integer
		intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
		With gFrm集計明細
			intRow = -1
			.gPara基本(6).blnWhereFlag = True
			''エリアクリア
			ReDim .mudtBUMON_SET(-1)

			.mintBUMON_Free_MAX = 0
			''フリー指定
			.mblnBumonFree = True


			' Rows 0 to mintBumon_Max - 1 are scanned. A maximum of 0 skips the loop, leaving an
			' empty list while slot 6's flag stays True.
			For intCount = 0 To intMAX - 1
				If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCount).blnBSEL = True Then
					intRow = intRow + 1

					.mintBUMON_Free_MAX = intRow + 1
					ReDim Preserve .mudtBUMON_SET(intRow)
					.mudtBUMON_SET(intRow) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCount).intCd

				End If
			Next intCount

		End With
	End Sub
End Class
