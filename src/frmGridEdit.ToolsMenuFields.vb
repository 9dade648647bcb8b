Partial Class frmGridEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers in this partial class can attach through Handles clauses;
    ''' assigning another item to one of these fields moves those handler bindings to the new item,
    ''' and each field stays Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents MT_Search As ToolStripMenuItem
    Friend WithEvents MTS_Search As ToolStripMenuItem
    Friend WithEvents MTS_Replace As ToolStripMenuItem
    Friend WithEvents MT_Else As ToolStripMenuItem
    Friend WithEvents MTE_Code As ToolStripMenuItem
    Friend WithEvents MTE_SpDel As ToolStripMenuItem
    Friend WithEvents MTE_CDel As ToolStripMenuItem
    Friend WithEvents MTE_RDel As ToolStripMenuItem
    Friend WithEvents MT_Output As ToolStripMenuItem
    Friend WithEvents MTO_VSelect As ToolStripMenuItem
    Friend WithEvents MTO_DExtract As ToolStripMenuItem
    Friend WithEvents MTT_DTrans As ToolStripMenuItem
    Friend WithEvents MTT_Standard As ToolStripMenuItem
    Friend WithEvents MTT_StrtoNo As ToolStripMenuItem
    Friend WithEvents MTT_QtoC As ToolStripMenuItem
    Friend WithEvents MTT_Trans01 As ToolStripMenuItem
    Friend WithEvents MT_Missing As ToolStripMenuItem
    ''' <summary>
    ''' Friend access lets any code in the same assembly read or replace these menu items, not only
    ''' this form.
    ''' </summary>
    Friend WithEvents MTS_AReplace As ToolStripMenuItem
    Friend WithEvents M_E_Delniko As ToolStripMenuItem
    Friend WithEvents M_F_eXit As ToolStripMenuItem
End Class
