Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItemFilter列チェック As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter列テキスト As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter列解除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ設定A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ解除A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ設定B As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ解除B As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ解除C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorデータ消去 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem列データ消去 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem列チェック全選択 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem列チェック全解除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter公報データ設定C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_フィルタ設定_ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ設定1ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除1ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ設定2ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除2ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ設定3ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除3ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ再適用ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ全解除ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ設定エクスポートToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ設定インポートToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonReSave As System.Windows.Forms.Button
    Friend WithEvents 全文書誌フィルタ設定1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ設定2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ設定3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全文書誌フィルタ解除3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フィルタ再適用ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ全解除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フィルタ設定保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フィルタ設定読込ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 全フィルタ内容一覧ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
