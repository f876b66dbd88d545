Namespace cntHaedPanel
    ' 画面上部の見出し帯: (0) 画面名 (1) 会社名 (2) バージョン (3)/(4) 店舗 (5)/(6) 端末 (7)/(8) 担当者 (9) 担当者名
    Public Class cntHeadPanel
        Inherits Panel

        ''' <summary>
        ''' The ten texts, indexed as in the comment above, appear only after mcntHP_Disp.
        ''' </summary>
        Public mcntHP_NAME(9) As String
        Private ReadOnly mlblName(9) As Label

        Public Sub New()
            BackColor = Color.FromArgb(0, 51, 102)
            For i As Integer = 0 To 9
                ' Label 0 gets a larger bold font and label 2 a smaller one; the rest are 11.25.
                mlblName(i) = New Label With {.AutoSize = False, .ForeColor = Color.White, .BackColor = Color.Transparent,
                                              .TextAlign = ContentAlignment.MiddleLeft,
                                              .Font = New Font("ＭＳ ゴシック", If(i = 0, 20.25!, If(i = 2, 9.0!, 11.25!)), If(i = 0, FontStyle.Bold, FontStyle.Regular))}
                Controls.Add(mlblName(i))
            Next
            mlblName(1).TextAlign = ContentAlignment.MiddleRight
            mlblName(2).TextAlign = ContentAlignment.MiddleRight
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 9
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 9
                mlblName(i).Text = mcntHP_NAME(i)
            Next
            ' Refresh repaints immediately rather than waiting for the next paint.
            Refresh()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            subLayout()
        End Sub

        Private Sub subLayout()
            ' Layout can fire while the constructor is still creating labels; label 9 is created
            ' last.
            If mlblName(9) Is Nothing Then Exit Sub
            Dim w As Integer = ClientSize.Width, y As Integer = 56
            mlblName(0).SetBounds(12, 8, w \ 2, 40)
            ' Labels 1 and 2 share a 360-wide box ending 12 pixels from the right edge.
            mlblName(1).SetBounds(w - 372, 8, 360, 24)
            mlblName(2).SetBounds(w - 372, 32, 360, 18)
            ' Entries 0 to 2 are placeholders so both arrays can be indexed by label number.
            Dim x() As Integer = {0, 0, 0, 280, 360, 440, 520, 600, 668, 738}
            Dim cx() As Integer = {0, 0, 0, 80, 70, 80, 70, 68, 64, 300}
            Dim f As Single = w / 1012.0F           '見出し行は幅 1012 の設計位置を幅に比例させる(フォームの拡大縮小に合わせる)
            For i As Integer = 3 To 9
                ' Only x and width scale. For w=2024, f=2, so label 3 sits at x 560 with width
                ' 160, while y stays 56 and height 24.
                mlblName(i).SetBounds(CInt(x(i) * f), y, CInt(cx(i) * f), 24)
            Next
        End Sub
    End Class
End Namespace
