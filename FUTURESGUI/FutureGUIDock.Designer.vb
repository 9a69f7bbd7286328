<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FutureGUIDock
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FutureGUIDock))
        DockingManager1 = New Syncfusion.Windows.Forms.Tools.DockingManager(components)
        ContextMenuStrip1 = New ContextMenuStrip(components)
        CopyAsPathToolStripMenuItem = New ToolStripMenuItem()
        CopyDatabaseAddressToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        CloseToolStripMenuItem = New ToolStripMenuItem()
        CloseOtherTabsToolStripMenuItem = New ToolStripMenuItem()
        CloseAllTabsToolStripMenuItem = New ToolStripMenuItem()
        CType(DockingManager1, ComponentModel.ISupportInitialize).BeginInit()
        ContextMenuStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' DockingManager1
        ' 
        DockingManager1.AnimateAutoHiddenWindow = True
        DockingManager1.AutoHideTabFont = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.World)
        DockingManager1.AutoHideTabForeColor = Color.Empty
        DockingManager1.CloseTabOnMiddleClick = False
        DockingManager1.DockTabFont = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.World)
        DockingManager1.DockToFill = True
        DockingManager1.HostControl = Me
        DockingManager1.MetroButtonColor = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        DockingManager1.MetroColor = Color.FromArgb(CByte(17), CByte(158), CByte(218))
        DockingManager1.MetroSplitterBackColor = Color.FromArgb(CByte(155), CByte(159), CByte(183))
        DockingManager1.ReduceFlickeringInRtl = False
        DockingManager1.CaptionButtons.Add(New Syncfusion.Windows.Forms.Tools.CaptionButton(Syncfusion.Windows.Forms.Tools.CaptionButtonType.Close, "CloseButton"))
        DockingManager1.CaptionButtons.Add(New Syncfusion.Windows.Forms.Tools.CaptionButton(Syncfusion.Windows.Forms.Tools.CaptionButtonType.Pin, "PinButton"))
        DockingManager1.CaptionButtons.Add(New Syncfusion.Windows.Forms.Tools.CaptionButton(Syncfusion.Windows.Forms.Tools.CaptionButtonType.Maximize, "MaximizeButton"))
        DockingManager1.CaptionButtons.Add(New Syncfusion.Windows.Forms.Tools.CaptionButton(Syncfusion.Windows.Forms.Tools.CaptionButtonType.Restore, "RestoreButton"))
        DockingManager1.CaptionButtons.Add(New Syncfusion.Windows.Forms.Tools.CaptionButton(Syncfusion.Windows.Forms.Tools.CaptionButtonType.Menu, "MenuButton"))
        ' 
        ' ContextMenuStrip1
        ' 
        ContextMenuStrip1.ImageScalingSize = New Size(24, 24)
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {CopyAsPathToolStripMenuItem, CopyDatabaseAddressToolStripMenuItem, ToolStripSeparator1, CloseToolStripMenuItem, CloseOtherTabsToolStripMenuItem, CloseAllTabsToolStripMenuItem})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New Size(271, 203)
        ' 
        ' CopyAsPathToolStripMenuItem
        ' 
        CopyAsPathToolStripMenuItem.Name = "CopyAsPathToolStripMenuItem"
        CopyAsPathToolStripMenuItem.Size = New Size(270, 32)
        CopyAsPathToolStripMenuItem.Text = "Copy model path"
        CopyAsPathToolStripMenuItem.Visible = False
        ' 
        ' CopyDatabaseAddressToolStripMenuItem
        ' 
        CopyDatabaseAddressToolStripMenuItem.Name = "CopyDatabaseAddressToolStripMenuItem"
        CopyDatabaseAddressToolStripMenuItem.Size = New Size(270, 32)
        CopyDatabaseAddressToolStripMenuItem.Text = "Copy database address"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(267, 6)
        ' 
        ' CloseToolStripMenuItem
        ' 
        CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        CloseToolStripMenuItem.Size = New Size(270, 32)
        CloseToolStripMenuItem.Text = "Close"
        ' 
        ' CloseOtherTabsToolStripMenuItem
        ' 
        CloseOtherTabsToolStripMenuItem.Name = "CloseOtherTabsToolStripMenuItem"
        CloseOtherTabsToolStripMenuItem.Size = New Size(270, 32)
        CloseOtherTabsToolStripMenuItem.Text = "Close Other Tabs"
        ' 
        ' CloseAllTabsToolStripMenuItem
        ' 
        CloseAllTabsToolStripMenuItem.Name = "CloseAllTabsToolStripMenuItem"
        CloseAllTabsToolStripMenuItem.Size = New Size(270, 32)
        CloseAllTabsToolStripMenuItem.Text = "Close All Tabs"

        ' 
        ' FutureGUIDock
        ' 
        AutoScaleDimensions = New SizeF(9F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        Margin = New Padding(4, 5, 4, 5)
        Name = "FutureGUIDock"
        Size = New Size(225, 231)
        CType(DockingManager1, ComponentModel.ISupportInitialize).EndInit()
        ContextMenuStrip1.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

    Friend WithEvents DockingManager1 As Syncfusion.Windows.Forms.Tools.DockingManager
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyAsPathToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyDatabaseAddressToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseOtherTabsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents CloseAllTabsToolStripMenuItem As ToolStripMenuItem

End Class
