Imports System.Windows.Forms
Partial Friend Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form
#Region " *** Windows Form Designer generated code *** "
    ''' <summary>
    ''' Constructing this form also shows it, because the constructor ends with Show(). A caller
    ''' only needs New, and a later Show call changes nothing. Code that builds the form to keep it
    ''' hidden would still display it.
    ''' </summary>
    Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Show()
    End Sub
#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose. On the finalizer path
        ' (Disposing False) they may already have been finalized, so they are left alone.
        If Disposing Then
            ' components stays Nothing when the designer added no components, hence the check.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and after the components are gone. It releases the
        ' window handle and the child controls.
        MyBase.Dispose(Disposing)
    End Sub
End Class
