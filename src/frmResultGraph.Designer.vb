Partial Class frmResultGraph
    Inherits System.Windows.Forms.Form

    Friend WithEvents M_S_R1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_S_R2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_S_Log As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_TData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSV0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSV30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSV90v As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSV45 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_PConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MC_Point As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_S_Title As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSV90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_Xrowname As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_S_TNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_DelAtmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MC_CSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MCC_14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
End Class
