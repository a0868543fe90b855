Option Strict Off
Option Explicit On

Namespace cntHaedPanel

    '---------------------------------------------------------------------------
    '   機能：ヘッドパネル
    '         0:タイトル 1:PGMID 2:Version 3～9:店舗・端末・担当者（見出しと値）
    '---------------------------------------------------------------------------
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' Texts appear on the labels only when mcntHP_Disp is called.
        ''' </summary>
        Public mcntHP_NAME(9) As String

        Private mlblName(9) As Label
        '   各表示の位置（Left, Top, Width, Height）
        Private mintPos(,) As Int32 = {{262, 4, 488, 40}, {4, 4, 160, 20}, {4, 24, 160, 20}, _
                                       {620, 48, 80, 20}, {700, 48, 60, 20}, {760, 48, 80, 20}, _
                                       {840, 48, 60, 20}, {620, 72, 80, 20}, {700, 72, 60, 20}, _
                                       {760, 72, 250, 20}}

        Public Sub New()
            Dim intI As Int32
            ' Label index i uses row i of mintPos.
            For intI = 0 To 9
                mlblName(intI) = New Label
                mlblName(intI).SetBounds(mintPos(intI, 0), mintPos(intI, 1), mintPos(intI, 2), mintPos(intI, 3))
                mlblName(intI).Font = New Font("ＭＳ ゴシック", 11.25!, FontStyle.Regular)
                Me.Controls.Add(mlblName(intI))
            Next
            ' Only the title label gets the large, centered font.
            mlblName(0).Font = New Font("ＭＳ ゴシック", 20.25!, FontStyle.Bold)
            mlblName(0).TextAlign = ContentAlignment.MiddleCenter
            mcntHP_Init()
        End Sub

        ''' <summary>
        ''' Clears only the texts; the labels keep showing the old values until mcntHP_Disp runs.
        ''' </summary>
        Public Sub mcntHP_Init()
            Dim intI As Int32
            For intI = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            Dim intI As Int32
            For intI = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub

    End Class

End Namespace
