<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FPRSelectionForm
    Inherits FUTURES.GUI.FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPRSelectionForm))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ReferenceGroupBox = New System.Windows.Forms.GroupBox()
        Me.ReferenceEvvezoBrowseDBRunEntity = New FUTURES.GUI.EvvezoBrowseDBRunEntity()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OKbutton = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.OptionMetricUnits = New System.Windows.Forms.RadioButton()
        Me.OptionFieldUnits = New System.Windows.Forms.RadioButton()
        Me.UseReferenceCheckBox = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.MainEvvezoBrowseDBRunEntity = New FUTURES.GUI.EvvezoBrowseDBRunEntity()
        Me.ShowThpCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReferenceGroupBox.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 85)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.MaximumSize = New System.Drawing.Size(110, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(90, 0)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Select wells or nodes. "
        '
        'ReferenceGroupBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ReferenceGroupBox, 2)
        Me.ReferenceGroupBox.Controls.Add(Me.ReferenceEvvezoBrowseDBRunEntity)
        Me.ReferenceGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReferenceGroupBox.Enabled = False
        Me.ReferenceGroupBox.Location = New System.Drawing.Point(2, 235)
        Me.ReferenceGroupBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReferenceGroupBox.Name = "ReferenceGroupBox"
        Me.ReferenceGroupBox.Padding = New System.Windows.Forms.Padding(2)
        Me.ReferenceGroupBox.Size = New System.Drawing.Size(533, 187)
        Me.ReferenceGroupBox.TabIndex = 32
        Me.ReferenceGroupBox.TabStop = False
        Me.ReferenceGroupBox.Text = "Reference Plot"
        '
        'ReferenceEvvezoBrowseDBRunEntity
        '
        Me.ReferenceEvvezoBrowseDBRunEntity.DBAddress = ""
        Me.ReferenceEvvezoBrowseDBRunEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReferenceEvvezoBrowseDBRunEntity.Location = New System.Drawing.Point(2, 15)
        Me.ReferenceEvvezoBrowseDBRunEntity.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ReferenceEvvezoBrowseDBRunEntity.MinimumSize = New System.Drawing.Size(282, 96)
        Me.ReferenceEvvezoBrowseDBRunEntity.Name = "ReferenceEvvezoBrowseDBRunEntity"
        Me.ReferenceEvvezoBrowseDBRunEntity.ModelLongName = ""
        Me.ReferenceEvvezoBrowseDBRunEntity.Size = New System.Drawing.Size(529, 170)
        Me.ReferenceEvvezoBrowseDBRunEntity.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(270, 427)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 23)
        Me.Cancel_Button.TabIndex = 34
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OKbutton
        '
        Me.OKbutton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKbutton.Location = New System.Drawing.Point(188, 427)
        Me.OKbutton.Margin = New System.Windows.Forms.Padding(2)
        Me.OKbutton.Name = "OKbutton"
        Me.OKbutton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKbutton.Size = New System.Drawing.Size(78, 23)
        Me.OKbutton.TabIndex = 33
        Me.OKbutton.Text = "OK"
        Me.OKbutton.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.ShowThpCheckBox)
        Me.Frame2.Controls.Add(Me.OptionMetricUnits)
        Me.Frame2.Controls.Add(Me.OptionFieldUnits)
        Me.Frame2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame2.Location = New System.Drawing.Point(270, 190)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(2)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(2)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(265, 41)
        Me.Frame2.TabIndex = 35
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Units"
        '
        'OptionMetricUnits
        '
        Me.OptionMetricUnits.Location = New System.Drawing.Point(61, 16)
        Me.OptionMetricUnits.Margin = New System.Windows.Forms.Padding(2)
        Me.OptionMetricUnits.Name = "OptionMetricUnits"
        Me.OptionMetricUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionMetricUnits.Size = New System.Drawing.Size(54, 22)
        Me.OptionMetricUnits.TabIndex = 1
        Me.OptionMetricUnits.TabStop = True
        Me.OptionMetricUnits.Text = "Metric"
        Me.OptionMetricUnits.UseVisualStyleBackColor = True
        '
        'OptionFieldUnits
        '
        Me.OptionFieldUnits.Checked = True
        Me.OptionFieldUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFieldUnits.Location = New System.Drawing.Point(5, 18)
        Me.OptionFieldUnits.Margin = New System.Windows.Forms.Padding(2)
        Me.OptionFieldUnits.Name = "OptionFieldUnits"
        Me.OptionFieldUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFieldUnits.Size = New System.Drawing.Size(62, 19)
        Me.OptionFieldUnits.TabIndex = 0
        Me.OptionFieldUnits.TabStop = True
        Me.OptionFieldUnits.Text = "Field"
        Me.OptionFieldUnits.UseVisualStyleBackColor = True
        '
        'UseReferenceCheckBox
        '
        Me.UseReferenceCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UseReferenceCheckBox.AutoSize = True
        Me.UseReferenceCheckBox.Location = New System.Drawing.Point(2, 214)
        Me.UseReferenceCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.UseReferenceCheckBox.Name = "UseReferenceCheckBox"
        Me.UseReferenceCheckBox.Size = New System.Drawing.Size(135, 17)
        Me.UseReferenceCheckBox.TabIndex = 37
        Me.UseReferenceCheckBox.Text = "Include Reference Plot"
        Me.UseReferenceCheckBox.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.OKbutton, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Frame2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.MainEvvezoBrowseDBRunEntity, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ReferenceGroupBox, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UseReferenceCheckBox, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 49.60422!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.39578!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(537, 452)
        Me.TableLayoutPanel1.TabIndex = 38
        '
        'MainEvvezoBrowseDBRunEntity
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.MainEvvezoBrowseDBRunEntity, 2)
        Me.MainEvvezoBrowseDBRunEntity.DBAddress = ""
        Me.MainEvvezoBrowseDBRunEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainEvvezoBrowseDBRunEntity.Location = New System.Drawing.Point(2, 2)
        Me.MainEvvezoBrowseDBRunEntity.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MainEvvezoBrowseDBRunEntity.MinimumSize = New System.Drawing.Size(282, 96)
        Me.MainEvvezoBrowseDBRunEntity.Name = "MainEvvezoBrowseDBRunEntity"
        Me.MainEvvezoBrowseDBRunEntity.ModelLongName = ""
        Me.MainEvvezoBrowseDBRunEntity.Size = New System.Drawing.Size(533, 184)
        Me.MainEvvezoBrowseDBRunEntity.TabIndex = 36
        '
        'ShowThpCheckBox
        '
        Me.ShowThpCheckBox.AutoSize = True
        Me.ShowThpCheckBox.Location = New System.Drawing.Point(174, 19)
        Me.ShowThpCheckBox.Name = "ShowThpCheckBox"
        Me.ShowThpCheckBox.Size = New System.Drawing.Size(77, 18)
        Me.ShowThpCheckBox.TabIndex = 1
        Me.ShowThpCheckBox.Text = "Show THP"
        Me.ShowThpCheckBox.UseVisualStyleBackColor = True
        '
        'FPRSelectionForm
        '
        Me.ClientSize = New System.Drawing.Size(537, 452)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label3)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(495, 471)
        Me.Name = "FPRSelectionForm"
        Me.Text = "Select Flow-Pressure Curves to Plot"
        Me.ReferenceGroupBox.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Label3 As Label
    Friend WithEvents ReferenceGroupBox As GroupBox
    Public WithEvents Cancel_Button As Button
    Public WithEvents OKbutton As Button
    Public WithEvents Frame2 As GroupBox
    Public WithEvents OptionMetricUnits As RadioButton
    Public WithEvents OptionFieldUnits As RadioButton
    Friend WithEvents ReferenceEvvezoBrowseDBRunEntity As EvvezoBrowseDBRunEntity
    Friend WithEvents MainEvvezoBrowseDBRunEntity As EvvezoBrowseDBRunEntity
    Friend WithEvents UseReferenceCheckBox As CheckBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ShowThpCheckBox As CheckBox
End Class
