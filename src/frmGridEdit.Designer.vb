Partial Class frmGridEdit
    Inherits System.Windows.Forms.Form

    Public Sub New()

        MyBase.New()

        '　この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents cmbReturn As System.Windows.Forms.ComboBox

    Public WithEvents Text1 As Global.System.Windows.Forms.TextBox
    Friend WithEvents StatusBar1 As Global.System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As Global.System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As Global.System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As Global.System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolBar1 As Global.System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton1 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton8 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As Global.System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton0 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents txtAnalysis As Global.System.Windows.Forms.TextBox
    Friend WithEvents txtNote As Global.System.Windows.Forms.TextBox
    Friend WithEvents ToolBarButton9 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton10 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton11 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton12 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents OpenFileDialog1 As Global.System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As Global.System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolBarButton13 As Global.System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton14 As System.Windows.Forms.ToolBarButton
    Friend WithEvents grdData As Global.System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As Global.System.Windows.Forms.MenuStrip
    Friend WithEvents M_File As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Insert As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Tool As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_View As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_New As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Open As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_ASave As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_PSetup As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Print As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Undo As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_AllCopy As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_AllPaste As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Cut As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Paste As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Sheet As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Field As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Record As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_eXchange As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_RCName As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Symmetric As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_I_PAdd As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_I_PInsert As Global.System.Windows.Forms.ToolStripMenuItem
End Class
