Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' 自由選択：会社のマスタ（店舗・部門・仕入先・メーカー・季節）をチェックで選ぶ画面の共通部分。
''' ＯＫでチェックを確定し、subSelect_Set で各画面の一覧へ渡す。
''' </summary>
Public MustInherit Class Frm自由選択
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names the master table; the query reads a code column of the same name and a name column
    ''' with _NM appended.
    ''' </summary>
    Private ReadOnly mstrTable As String
    ''' <summary>
    ''' CheckOnClick lets one click toggle an item's check.
    ''' </summary>
    Public ReadOnly lstSelect As New CheckedListBox With {.Name = "lstSelect", .Location = New Point(10, 10), .Size = New Size(300, 300), .CheckOnClick = True}
    Public ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "ＯＫ", .Location = New Point(70, 320), .Size = New Size(80, 28), .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(170, 320), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Codes in list order, so item i has code mintCd(i); empty until the first Load.
    ''' </summary>
    Private mintCd() As Integer = {}

    ''' <param name="strTable">マスタのテーブル名（コード列も同名、名称列は _NM）</param>
    Protected Sub New(ByVal strTitle As String, ByVal strTable As String)
        mstrTable = strTable
        Text = strTitle
        ClientSize = New Size(320, 360)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lstSelect, btnOK, btnCancel})
    End Sub

    ''' <summary>ＯＫで確定した一覧（コードとチェック）を各画面の配列へ入れる。</summary>
    Protected MustOverride Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)

    Private Sub Frm自由選択_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The codes checked in the current list are gathered before it is rebuilt, so reopening
        ' the dialog keeps earlier choices for codes still in the table. On the first Load the
        ' list is empty and so is this set.
        Dim lstChecked As New HashSet(Of Integer)(Enumerable.Range(0, lstSelect.Items.Count).Where(Function(i) lstSelect.GetItemChecked(i)).Select(Function(i) mintCd(i)))
        Dim lstCd As New List(Of Integer)
        lstSelect.Items.Clear()
        ' Loads only the configured company's rows, sorted by code because ORDER BY 1 refers to
        ' the first selected column.
        Using cmd As New NpgsqlCommand("SELECT " & mstrTable & ", " & mstrTable & "_NM FROM " & mstrTable & " WHERE KAISYA = @k ORDER BY 1", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("k", gintIni会社)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    lstCd.Add(rd.GetInt32(0))
                    ' The item text is the code, a space, then the name; code 12 with name A shows
                    ' as "12 A". Its check comes from the saved set.
                    lstSelect.Items.Add(rd.GetInt32(0) & " " & rd.GetString(1), lstChecked.Contains(rd.GetInt32(0)))
                End While
            End Using
        End Using
        ' Replaced only after all rows are read, so the codes line up with the rebuilt items.
        mintCd = lstCd.ToArray()
    End Sub

    Private Sub Frm自由選択_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only an OK close hands over the result; Cancel leaves the subclass arrays as they were.
        If DialogResult = DialogResult.OK Then
            ' Every code is passed with its own check state, unchecked ones included, index for
            ' index with the list.
            subSelect_Set(mintCd, Enumerable.Range(0, mintCd.Length).Select(Function(i) lstSelect.GetItemChecked(i)).ToArray())
        End If
    End Sub
End Class

Namespace Frm店舗選択
    ''' <summary>
    ''' Keeps the store list from the last OK as code and checked pairs, with mintTenpo_Max as their
    ''' count.
    ''' </summary>
    Public Class mFrm店舗選択
        Inherits Frm自由選択
        Public Structure udtTENPO_SET
            Dim blnTSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET(-1) As udtTENPO_SET

        Public Sub New()
            MyBase.New("店舗選択", "TENPO")
        End Sub

        Protected Overrides Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
            ' The count is every listed store, not just the checked ones.
            mintTenpo_Max = intCd.Length
            ' ReDim to Length - 1 gives an empty array when the table had no rows, and the count
            ' is then 0.
            ReDim mudtTENPO_SET(intCd.Length - 1)
            For i = 0 To intCd.Length - 1
                mudtTENPO_SET(i).intCd = intCd(i)
                mudtTENPO_SET(i).blnTSEL = blnSel(i)
            Next
        End Sub
    End Class
End Namespace

Namespace Frm部門選択
    ''' <summary>
    ''' Same pattern for departments: pairs in mudtBUMON_SET, count in mintBumon_Max.
    ''' </summary>
    Public Class mFrm部門選択
        Inherits Frm自由選択
        Public Structure udtBUMON_SET
            Dim blnBSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET(-1) As udtBUMON_SET

        Public Sub New()
            MyBase.New("部門選択", "BUMON")
        End Sub

        Protected Overrides Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
            mintBumon_Max = intCd.Length
            ReDim mudtBUMON_SET(intCd.Length - 1)
            For i = 0 To intCd.Length - 1
                mudtBUMON_SET(i).intCd = intCd(i)
                mudtBUMON_SET(i).blnBSEL = blnSel(i)
            Next
        End Sub
    End Class
End Namespace

Namespace Frm仕入先選択
    ''' <summary>
    ''' Same pattern for suppliers, filled from the SIIRE table.
    ''' </summary>
    Public Class mFrm仕入先選択
        Inherits Frm自由選択
        Public Structure udtSiire_SET
            Dim blnSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintSiire_Max As Integer
        Public mudtSiire_SET(-1) As udtSiire_SET

        Public Sub New()
            MyBase.New("仕入先選択", "SIIRE")
        End Sub

        Protected Overrides Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
            mintSiire_Max = intCd.Length
            ReDim mudtSiire_SET(intCd.Length - 1)
            For i = 0 To intCd.Length - 1
                mudtSiire_SET(i).intCd = intCd(i)
                mudtSiire_SET(i).blnSEL = blnSel(i)
            Next
        End Sub
    End Class
End Namespace

Namespace Frmメーカー選択
    ''' <summary>
    ''' Same pattern for makers, filled from the MAKER table.
    ''' </summary>
    Public Class mFrmメーカー選択
        Inherits Frm自由選択
        Public Structure udtmaker_SET
            Dim blnSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintmaker_Max As Integer
        Public mudtmaker_SET(-1) As udtmaker_SET

        Public Sub New()
            MyBase.New("メーカー選択", "MAKER")
        End Sub

        Protected Overrides Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
            mintmaker_Max = intCd.Length
            ReDim mudtmaker_SET(intCd.Length - 1)
            For i = 0 To intCd.Length - 1
                mudtmaker_SET(i).intCd = intCd(i)
                mudtmaker_SET(i).blnSEL = blnSel(i)
            Next
        End Sub
    End Class
End Namespace

Namespace Frm季節選択
    ''' <summary>
    ''' Same pattern for seasons, filled from the KISETU table.
    ''' </summary>
    Public Class mFrm季節選択
        Inherits Frm自由選択
        Public Structure udtKISETU_SET
            Dim blnSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET(-1) As udtKISETU_SET

        Public Sub New()
            MyBase.New("季節選択", "KISETU")
        End Sub

        Protected Overrides Sub subSelect_Set(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
            mintKisetu_Max = intCd.Length
            ReDim mudtKISETU_SET(intCd.Length - 1)
            For i = 0 To intCd.Length - 1
                mudtKISETU_SET(i).intCd = intCd(i)
                mudtKISETU_SET(i).blnSEL = blnSel(i)
            Next
        End Sub
    End Class
End Namespace
