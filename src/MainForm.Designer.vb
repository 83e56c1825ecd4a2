<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.extractButton = New System.Windows.Forms.Button()
        Me.quickModeCheckBox = New System.Windows.Forms.CheckBox()
        Me.vacateHostCheckBox = New System.Windows.Forms.CheckBox()
        Me.quickWritePathLabel = New System.Windows.Forms.Label()
        Me.quickWritePathTextBox = New System.Windows.Forms.TextBox()
        Me.logBox = New System.Windows.Forms.RichTextBox()
        Me.openHostDialog = New System.Windows.Forms.OpenFileDialog()
        Me.extractFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.folderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'extractButton
        '
        Me.extractButton.Location = New System.Drawing.Point(12, 12)
        Me.extractButton.Size = New System.Drawing.Size(90, 25)
        Me.extractButton.Text = "Extract..."
        '
        'quickModeCheckBox
        '
        Me.quickModeCheckBox.Location = New System.Drawing.Point(115, 14)
        Me.quickModeCheckBox.Size = New System.Drawing.Size(100, 22)
        Me.quickModeCheckBox.Text = "Quick mode"
        '
        'vacateHostCheckBox
        '
        Me.vacateHostCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.DeEgger_Embedder.My.MySettings.Default, "vacateHost", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.vacateHostCheckBox.Location = New System.Drawing.Point(225, 14)
        Me.vacateHostCheckBox.Size = New System.Drawing.Size(100, 22)
        Me.vacateHostCheckBox.Text = "Vacate host"
        '
        'quickWritePathLabel
        '
        Me.quickWritePathLabel.Location = New System.Drawing.Point(12, 48)
        Me.quickWritePathLabel.Size = New System.Drawing.Size(120, 20)
        Me.quickWritePathLabel.Text = "Quick write folder:"
        '
        'quickWritePathTextBox
        '
        Me.quickWritePathTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.quickWritePathTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.DeEgger_Embedder.My.MySettings.Default, "quickWritePath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.quickWritePathTextBox.Location = New System.Drawing.Point(135, 45)
        Me.quickWritePathTextBox.Size = New System.Drawing.Size(437, 20)
        '
        'logBox
        '
        Me.logBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.logBox.Location = New System.Drawing.Point(12, 78)
        Me.logBox.ReadOnly = True
        Me.logBox.Size = New System.Drawing.Size(560, 272)
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.extractButton)
        Me.Controls.Add(Me.quickModeCheckBox)
        Me.Controls.Add(Me.vacateHostCheckBox)
        Me.Controls.Add(Me.quickWritePathLabel)
        Me.Controls.Add(Me.quickWritePathTextBox)
        Me.Controls.Add(Me.logBox)
        Me.Text = "DeEgger Embedder"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents extractButton As System.Windows.Forms.Button
    Friend WithEvents quickModeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents vacateHostCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents quickWritePathLabel As System.Windows.Forms.Label
    Friend WithEvents quickWritePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents logBox As System.Windows.Forms.RichTextBox
    Friend WithEvents openHostDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents extractFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents folderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
