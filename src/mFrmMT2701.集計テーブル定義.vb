' Builds the column layout of the form-level DataTable gdtbMain: a composite integer key of TENPO
' and BUMON, then thirteen numbered blocks of ten Decimal columns each, every column defaulting to
' zero. Rows are cleared first, then the two key columns are added and made the primary key, then
' the blocks are appended in suffix order 01 through 13. Column ordinals therefore follow the
' order of the Add calls exactly, so inserting, removing or reordering any Add shifts the ordinal
' of every later column. The result is a table of 132 columns in which one row holds all thirteen
' blocks for a single TENPO/BUMON pair.
Option Strict On
Option Explicit On
Imports System.Data.OracleClient
Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' メイン処理用データテーブル生成
    ''' </summary>
    Private Sub subMainDataTable_Set()

        '一旦クリア
        gdtbMain.Clear()

        ' Clear above removes rows only and leaves existing columns in place, so this routine
        ' expects gdtbMain to have no columns yet; a second run on the same table reaches
        ' Columns.Add("TENPO") with the name already present and raises DuplicateNameException
        ' before anything else changes.
        Dim p_Column(1) As DataColumn     '主キー

        '主キーカラム生成
        p_Column(0) = gdtbMain.Columns.Add("TENPO", GetType(Int32))
        ' Columns.Add returns the new DataColumn, so capturing it here lets the key be set from
        ' the same objects without a lookup by name. Both key columns are Int32 at ordinals 0 and
        ' 1, so a key search on this table takes two integers in TENPO, BUMON order, for example
        ' Rows.Find(New Object() {12, 3}).
        p_Column(1) = gdtbMain.Columns.Add("BUMON", GetType(Int32))

        ' DefaultValue is typed Object, so the Integer literal is accepted under Option Strict;
        ' the column converts it to its own type, and a row created with NewRow starts with 0
        ' rather than DBNull in a key cell the caller does not set.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        ' Because both key columns default to 0, two rows added without setting TENPO and BUMON
        ' would both carry the key (0, 0), and the second Rows.Add would raise
        ' ConstraintException.
        gdtbMain.Columns("BUMON").DefaultValue = 0

        ' Setting PrimaryKey makes the TENPO/BUMON pair unique and non-null. Adding a second row
        ' with a pair already present, for example (5, 2) twice, raises ConstraintException, so a
        ' caller that accumulates figures must Find the existing row and update it rather than add
        ' another.
        gdtbMain.PrimaryKey = p_Column

        '対象データテーブル生成
        gdtbMain.Columns.Add("U_YOSAN_01", GetType(Decimal))
        ' The Decimal column converts the Integer 0 to Decimal 0, so every value cell of a new row
        ' starts at zero instead of DBNull. A cell can then be accumulated directly, as in
        ' CDec(row("U_YOSAN_01")) + x, without a DBNull check first.
        gdtbMain.Columns("U_YOSAN_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_01", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_01", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_01", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_01", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_01").DefaultValue = 0

        ' The S_ group holds three columns, YOSAN, DKEI and ZDKEI, two fewer than the U_ group
        ' because it has no URKEI or ZURKEI pair. Code that walks prefixes and suffixes cannot
        ' assume U_ and S_ share the same set of names.
        gdtbMain.Columns.Add("S_YOSAN_01", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_01", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_01", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_01").DefaultValue = 0

        ' The K_ pair closes each block, so every numbered block has exactly ten columns: five U_,
        ' three S_ and two K_. Block 01 therefore spans ordinals 2 to 11, from U_YOSAN_01 to
        ' K_ZKYAKU_01.
        gdtbMain.Columns.Add("K_KYAKU_01", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_01").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_01", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_01").DefaultValue = 0

        ' Block 02 repeats block 01's ten names with only the suffix changed. With the two key
        ' columns at ordinals 0 and 1, block n starts at ordinal 2 + (n - 1) * 10, so U_YOSAN_02
        ' sits at ordinal 12 and K_ZKYAKU_02 at 21.
        gdtbMain.Columns.Add("U_YOSAN_02", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_02", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_02", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_02", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_02", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_02").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_02", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_02", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_02", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_02").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_02", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_02").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_02", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_02").DefaultValue = 0

        ' By the same rule block 03 starts at 2 + 2 * 10 = 22, which puts U_URKEI_03 at 23 and
        ' S_YOSAN_03, the sixth column of the block, at 27.
        gdtbMain.Columns.Add("U_YOSAN_03", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_03", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_03", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_03", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_03", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_03").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_03", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_03", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_03", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_03").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_03", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_03").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_03", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_03").DefaultValue = 0

        ' Column names are plain strings, so a mistyped suffix is not caught at build time.
        ' Columns.Add throws only when the same name is added twice, for example a second
        ' "U_DKEI_04", which raises DuplicateNameException.
        gdtbMain.Columns.Add("U_YOSAN_04", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_04", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_04", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_04", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_04", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_04").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_04", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_04", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_04", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_04").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_04", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_04").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_04", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_04").DefaultValue = 0

        ' Block 05 starts at ordinal 2 + 4 * 10 = 42 and ends at 51 with K_ZKYAKU_05.
        gdtbMain.Columns.Add("U_YOSAN_05", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_05", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_05", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_05", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_05", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_05").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_05", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_05", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_05", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_05").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_05", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_05").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_05", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_05").DefaultValue = 0

        ' Block 06 starts at ordinal 52, so its K_KYAKU_06 sits at 52 + 8 = 60.
        gdtbMain.Columns.Add("U_YOSAN_06", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_06", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_06", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_06", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_06", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_06").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_06", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_06", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_06", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_06").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_06", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_06").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_06", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_06").DefaultValue = 0

        ' Suffixes are zero-padded to two digits. A name built from a counter needs
        ' n.ToString("00"), which turns 7 into "07"; "U_YOSAN_7" matches no column, and
        ' Columns("U_YOSAN_7") returns Nothing, so reading a property from the result fails.
        gdtbMain.Columns.Add("U_YOSAN_07", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_07", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_07", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_07", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_07", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_07").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_07", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_07", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_07", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_07").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_07", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_07").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_07", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_07").DefaultValue = 0

        ' Block 08 starts at ordinal 72; its S_ group occupies 77 to 79.
        gdtbMain.Columns.Add("U_YOSAN_08", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_08", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_08", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_08", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_08", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_08").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_08", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_08", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_08", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_08").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_08", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_08").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_08", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_08").DefaultValue = 0

        ' Block 09 starts at ordinal 82 and ends at 91.
        gdtbMain.Columns.Add("U_YOSAN_09", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_09", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_09", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_09", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_09", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_09").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_09", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_09", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_09", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_09").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_09", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_09").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_09", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_09").DefaultValue = 0

        ' Block 10 starts at ordinal 92, the first block whose suffix needs no leading zero.
        gdtbMain.Columns.Add("U_YOSAN_10", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_10", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_10", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_10", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_10", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_10").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_10", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_10", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_10", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_10").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_10", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_10").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_10", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_10").DefaultValue = 0

        ' Block 11 starts at ordinal 102; its U_ group runs from U_YOSAN_11 at 102 to U_ZDKEI_11
        ' at 106.
        gdtbMain.Columns.Add("U_YOSAN_11", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_11", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_11", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_11", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_11", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_11").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_11", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_11", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_11", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_11").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_11", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_11").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_11", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_11").DefaultValue = 0

        ' Block 12 starts at ordinal 112 and ends at 121.
        gdtbMain.Columns.Add("U_YOSAN_12", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_12", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_12", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_12", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_12", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_12").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_12", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_12", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_12", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_12").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_12", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_12").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_12", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_12").DefaultValue = 0

        ' Block 13 is the last and starts at ordinal 122, the same layout of ten columns as every
        ' earlier block.
        gdtbMain.Columns.Add("U_YOSAN_13", GetType(Decimal))
        gdtbMain.Columns("U_YOSAN_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_13", GetType(Decimal))
        gdtbMain.Columns("U_URKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_13", GetType(Decimal))
        gdtbMain.Columns("U_DKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_13", GetType(Decimal))
        gdtbMain.Columns("U_ZURKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_13", GetType(Decimal))
        gdtbMain.Columns("U_ZDKEI_13").DefaultValue = 0

        gdtbMain.Columns.Add("S_YOSAN_13", GetType(Decimal))
        gdtbMain.Columns("S_YOSAN_13").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_13", GetType(Decimal))
        gdtbMain.Columns("S_DKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_13", GetType(Decimal))
        gdtbMain.Columns("S_ZDKEI_13").DefaultValue = 0

        gdtbMain.Columns.Add("K_KYAKU_13", GetType(Decimal))
        gdtbMain.Columns("K_KYAKU_13").DefaultValue = 0
        ' K_ZKYAKU_13 is added last, at ordinal 131, so the finished table has Columns.Count =
        ' 132: two key columns plus 13 * 10 value columns. A new block added after this point
        ' would start at ordinal 132.
        gdtbMain.Columns.Add("K_ZKYAKU_13", GetType(Decimal))
        gdtbMain.Columns("K_ZKYAKU_13").DefaultValue = 0

    End Sub

End Class
