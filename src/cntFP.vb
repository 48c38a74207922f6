''' <summary>
''' 印刷中の進捗画面。mcntFPintPbar(0) が最大値、mcntFPintPbar(1) が現在位置。
''' </summary>
Public Class cntFP
    Inherits Form

    Public mcntFPintPbar(1) As Integer
    Public pbrFP As New ProgressBar With {.Dock = DockStyle.Fill}

    Sub New()
        Text = "印刷中"
        Controls.Add(pbrFP)
    End Sub

    ' 未表示なら表示し、バーを最大値と現在位置に合わせる
    Public Sub cntsubFP_Disp(ByVal intNo As Integer)
        If Not Visible Then Show()
        pbrFP.Maximum = mcntFPintPbar(0)
        ' Maximum is set first because ProgressBar.Value throws ArgumentOutOfRangeException when
        ' the value is outside Minimum to Maximum.
        pbrFP.Value = mcntFPintPbar(1)
        ' Lets the form repaint while the report keeps the thread busy.
        Application.DoEvents()
    End Sub

End Class
