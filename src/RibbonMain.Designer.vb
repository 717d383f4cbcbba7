Partial Class RibbonMain
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabAddinMain = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.BtnOpen = Me.Factory.CreateRibbonButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.BtnSaveAs = Me.Factory.CreateRibbonButton
        Me.btnQuickOpen = Me.Factory.CreateRibbonButton
        Me.btnQuickSaveAs = Me.Factory.CreateRibbonButton
        Me.TabAddinMain.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabAddinMain
        '
        Me.TabAddinMain.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.TabAddinMain.Groups.Add(Me.Group1)
        Me.TabAddinMain.Label = "ליגל"
        Me.TabAddinMain.Name = "TabAddinMain"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.BtnOpen)
        Me.Group1.Items.Add(Me.Separator1)
        Me.Group1.Items.Add(Me.BtnSaveAs)
        Me.Group1.Label = "ליגל"
        Me.Group1.Name = "Group1"
        '
        'BtnOpen
        '
        Me.BtnOpen.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnOpen.Image = My.Resources.Resources._1459289762_folder_16
        Me.BtnOpen.Label = "פתח מליגל"
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'BtnSaveAs
        '
        Me.BtnSaveAs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnSaveAs.Image = My.Resources.Resources._1459289707_save_32
        Me.BtnSaveAs.Label = "תיוק בליגל"
        Me.BtnSaveAs.Name = "BtnSaveAs"
        Me.BtnSaveAs.ShowImage = True
        '
        'btnQuickOpen
        '
        Me.btnQuickOpen.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnQuickOpen.Image = My.Resources.Resources._1459289762_folder_16
        Me.btnQuickOpen.Label = "פתח מליגל"
        Me.btnQuickOpen.Name = "btnQuickOpen"
        Me.btnQuickOpen.ShowImage = True
        '
        'btnQuickSaveAs
        '
        Me.btnQuickSaveAs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnQuickSaveAs.Image = My.Resources.Resources._1459289707_save_32
        Me.btnQuickSaveAs.Label = "תיוק בליגל"
        Me.btnQuickSaveAs.Name = "btnQuickSaveAs"
        Me.btnQuickSaveAs.ShowImage = True
        '
        'RibbonMain
        '
        Me.Name = "RibbonMain"
        Me.OfficeMenu.Items.Add(Me.btnQuickOpen)
        Me.OfficeMenu.Items.Add(Me.btnQuickSaveAs)
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.TabAddinMain)
        Me.TabAddinMain.ResumeLayout(False)
        Me.TabAddinMain.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabAddinMain As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BtnOpen As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BtnSaveAs As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnQuickOpen As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnQuickSaveAs As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
