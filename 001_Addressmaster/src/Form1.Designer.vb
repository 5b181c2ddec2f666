<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.UiButton1 = New Janus.Windows.EditControls.UIButton()
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.UiCheckBox1 = New Janus.Windows.EditControls.UICheckBox()
        Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiComboBox1 = New Janus.Windows.EditControls.UIComboBox()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX1
        '
        Me.GridEX1.Location = New System.Drawing.Point(295, 176)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(400, 376)
        Me.GridEX1.TabIndex = 0
        '
        'UiButton1
        '
        Me.UiButton1.Location = New System.Drawing.Point(148, 168)
        Me.UiButton1.Name = "UiButton1"
        Me.UiButton1.Size = New System.Drawing.Size(75, 23)
        Me.UiButton1.TabIndex = 1
        Me.UiButton1.Text = "UiButton1"
        '
        'UiTab1
        '
        Me.UiTab1.FirstTabOffset = 3
        Me.UiTab1.Location = New System.Drawing.Point(89, 332)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.Size = New System.Drawing.Size(200, 100)
        Me.UiTab1.TabIndex = 2
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Location = New System.Drawing.Point(184, 265)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(200, 100)
        Me.UiGroupBox1.TabIndex = 3
        Me.UiGroupBox1.Text = "UiGroupBox1"
        '
        'UiCheckBox1
        '
        Me.UiCheckBox1.Location = New System.Drawing.Point(61, 222)
        Me.UiCheckBox1.Name = "UiCheckBox1"
        Me.UiCheckBox1.Size = New System.Drawing.Size(104, 23)
        Me.UiCheckBox1.TabIndex = 4
        Me.UiCheckBox1.Text = "UiCheckBox1"
        '
        'EditBox1
        '
        Me.EditBox1.Location = New System.Drawing.Point(147, 47)
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.Size = New System.Drawing.Size(100, 20)
        Me.EditBox1.TabIndex = 5
        '
        'UiComboBox1
        '
        Me.UiComboBox1.Location = New System.Drawing.Point(233, 118)
        Me.UiComboBox1.Name = "UiComboBox1"
        Me.UiComboBox1.Size = New System.Drawing.Size(103, 20)
        Me.UiComboBox1.TabIndex = 6
        Me.UiComboBox1.Text = "UiComboBox1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.UiComboBox1)
        Me.Controls.Add(Me.EditBox1)
        Me.Controls.Add(Me.UiCheckBox1)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Controls.Add(Me.UiTab1)
        Me.Controls.Add(Me.UiButton1)
        Me.Controls.Add(Me.GridEX1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiCheckBox1 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents UiComboBox1 As Janus.Windows.EditControls.UIComboBox
End Class
