' Aggregates the rows fetched into gFrm集計明細.gudtOutTable_1 into gdtbMain, keyed by store and
' department, and writes CSV data through gobjCommDB. The dispatcher walks every fetched row. For
' types 1 and 2, subRowData_Syori copies each row into the shared gItemData, then inserts or
' updates a store row and, optionally, an all-store row under store code 99999. New rows get their
' keys first and their values from the same update routine used for existing rows.
Option Strict Off
Option Explicit On

Imports MT2701.ModMT2701_Main
Imports MT2701.Frm店舗選択.mFrm店舗選択
Imports MT2701.Frm部門選択.mFrm部門選択
Imports MT2701.Frm店舗選択
Imports MT2701.Frm仕入先選択.mFrm仕入先選択
Imports MT2701.Frmメーカー選択.mFrmメーカー選択
Partial Public Class mFrmMT2701
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns True unless the item write fails; then message 20,20 is shown only if it could be
	''' fetched, and False is returned.
	''' </summary>
	Private Function FncCSV_Write(ByVal strData As String) As Boolean
		'機能：
		'   指定されたデータをファイルに出力する
		'引数：
		'   strData         :出力するデータ
		'戻値：
		'   True    :正常終了
		'   False   :異常終了（出力できない）
		
		FncCSV_Write = True
		
		With gobjCommDB
			If .pfcCSV_Write_Item(gstrPGMID, True, strData) = False Then
				If .FncGET_MSG(20, 20) Then
					MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly)
				End If
				FncCSV_Write = False
			End If
		End With
		
	End Function
	
	Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer, ByVal intMonth As Integer)
		'機能：
		'   subGetBData,subGetDataからコールされる。
		'   DBから取得したデータを集計する
		'引数：
		'   intType  1:土日設定
		'            2:特売設定
		'            21:棚卸ロス
		'戻値：
		'   なし
		
		Dim intLoopCnt, intRows, intCNT As Integer
		
		With gFrm集計明細
			' Types other than 1, 2, 21 and 22 leave gdtbMain unchanged.
			Select Case intType
				Case 1, 2 'データ取得処理
					If .gudtOutTable_1.Rows.Count > 0 Then
						intCNT = 0 : intRows = .gudtOutTable_1.Rows.Count - 1
						For intLoopCnt = intCNT To intRows
							Call subRowData_Syori(intType, intMonth, .gudtOutTable_1.Rows(intLoopCnt))
						Next
					End If
				Case 21, 22 '棚卸ロス
					If .gudtOutTable_1.Rows.Count > 0 Then
						intCNT = 0 : intRows = .gudtOutTable_1.Rows.Count - 1
						For intLoopCnt = intCNT To intRows
							Call subRowData_Syori_棚卸ロス(intType, intMonth, .gudtOutTable_1.Rows(intLoopCnt))
						Next
					End If
			End Select
		End With
		
	End Sub
	
	Private Sub subRowData_Syori(ByVal intType As Integer, ByVal intMonth As Integer, ByVal dROW As DataRow)
		'機能：
		'   subdtbData_To_dtbMain_Syoriからコール
		'   dtbMainへ書込み処理
		'引数：
		'   intType  1:土日設定
		'            2:特売設定
		'            21:棚卸ロス
		'戻値：
		'   なし
		
		Dim dROW_Find As DataRow
		' Holds a two-part key in the order store, department, which Rows.Find matches against
		' gdtbMain's primary key columns.
		Dim objFind(1) As Object
		
		With gItemData
			.intTenpo = dROW.Item("GTENPO") '店舗
			.intBumon = dROW.Item("GBUMON") '部門
			.decUYosan = dROW.Item("YOS_B_URKEI") '売上予算
			.decUrkei = dROW.Item("URIALL_URKEI") '売上実績
			.decUDkei = dROW.Item("URIALL_DKEI") '売上実績(前年)
			.decSYosan = dROW.Item("YOS_B_DKEI") '仕入予算
			' When this setting is nonzero, purchases also add the four move columns; for example
			' 100 + (-10) + 20 + 0 + 5 gives 115.
			If gintIni移動反映 = 0 Then
				.decSDkei = dROW.Item("SIRALL_DKEI") '仕入実績(前年)
			Else
				.decSDkei = CDec(dROW.Item("SIRALL_DKEI")) + CDec(dROW.Item("IDO_O_DKEI")) + CDec(dROW.Item("IDO_I_DKEI")) + CDec(dROW.Item("BFUR_O_DKEI")) + CDec(dROW.Item("BFUR_I_DKEI")) '仕入実績(前年)
			End If
			.decKYAKU = dROW.Item("KYAKU_KSUU") '客数
		End With
		
		If gblnItemTenpo Then
			objFind(0) = gItemData.intTenpo : objFind(1) = gItemData.intBumon
			dROW_Find = gdtbMain.Rows.Find(objFind)
			If dROW_Find Is Nothing Then
				Call subMain_Insert(intType, intMonth)
			Else
				Call subMain_Update(intType, intMonth, dROW_Find)
			End If
		End If
		
		' Runs after the store pass because it overwrites gItemData.intTenpo with 99999, so each
		' source row is also summed into one all-store row per department.
		If gblnAllTenpo Then
			gItemData.intTenpo = 99999
			objFind(0) = gItemData.intTenpo : objFind(1) = gItemData.intBumon
			dROW_Find = gdtbMain.Rows.Find(objFind)
			If dROW_Find Is Nothing Then
				Call subMain_Insert(intType, intMonth)
			Else
				Call subMain_Update(intType, intMonth, dROW_Find)
			End If
		End If
	End Sub
	
	Private Sub subMain_Insert(ByVal intType As Integer, ByVal intMonth As Integer)
		'機能：
		'   subRowData_Syoriからコール
		'   dtbMain追加処理
		'引数：
		'   intType  1:土日設定
		'            2:特売設定
		'            21:棚卸ロス
		'戻値：
		'   なし
		
		Dim NewROW As DataRow
		
		NewROW = gdtbMain.NewRow()
		
		'キー項目
		NewROW.Item("TENPO") = gItemData.intTenpo '店舗コード
		NewROW.Item("BUMON") = gItemData.intBumon '部門コード
		
		'退避項目
		Call subMain_Update(intType, intMonth, NewROW)
		
		gdtbMain.Rows.Add(NewROW)
	End Sub
	
End Class
