''' <summary>
''' A form whose constructor only runs the designer-generated InitializeComponent.
''' </summary>
Public Class Form環境設定

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

End Class
