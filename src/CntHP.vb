Option Strict Off
Option Explicit On

Namespace Frmプリント範囲

    ''' <summary>
    ''' 画面ヘッダー行：見出し、名称、バージョン、店舗・端末・担当者、プリンター（mcntHP_NAME 0～11）
    ''' </summary>
    Public Class CntHP
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Slot 0 is the large bold title and slot 11 the printer name written by the settings
        ''' dialog; text appears only after mcntHP_Disp.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblName(11) As Label
        ''' <summary>
        ''' Label widths in pixels, laid left to right. Slots 9 and 10 are zero wide, so their text
        ''' cannot be seen.
        ''' </summary>
        Private Shared ReadOnly mintWidth() As Integer = {260, 150, 90, 70, 60, 70, 40, 55, 60, 0, 0, 180}

        Public Sub New()
            Height = 34
            Dock = DockStyle.Top
            BackColor = Color.Navy
            ' Each label starts where the previous one ended: label 0 at x = 6, label 1 at 266 and
            ' label 2 at 416.
            Dim intX = 6
            For i = 0 To 11
                mlblName(i) = New Label With {.Name = "lblHP" & i, .AutoSize = False, .ForeColor = Color.White,
                    .Location = New Point(intX, If(i = 0, 4, 10)), .Size = New Size(mintWidth(i), If(i = 0, 26, 18)),
                    .Font = New Font(Font.FontFamily, If(i = 0, 14.0F, 9.0F), If(i = 0, FontStyle.Bold, FontStyle.Regular))}
                intX += mintWidth(i)
                Controls.Add(mlblName(i))
            Next
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        ''' <summary>mcntHP_NAME を表示する。</summary>
        Public Sub mcntHP_Disp()
            For i = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub
    End Class

End Namespace
