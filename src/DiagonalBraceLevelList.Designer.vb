<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiagonalBraceLevelList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RailLevelCombo = New System.Windows.Forms.ComboBox()
        Me.RailLevelList = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'RailLevelCombo
        '
        Me.RailLevelCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RailLevelCombo.FormattingEnabled = True
        Me.RailLevelCombo.Location = New System.Drawing.Point(0, 0)
        Me.RailLevelCombo.Name = "RailLevelCombo"
        Me.RailLevelCombo.Size = New System.Drawing.Size(235, 21)
        Me.RailLevelCombo.TabIndex = 0
        '
        'RailLevelList
        '
        Me.RailLevelList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RailLevelList.CheckOnClick = True
        Me.RailLevelList.FormattingEnabled = True
        Me.RailLevelList.Location = New System.Drawing.Point(0, 19)
        Me.RailLevelList.Name = "RailLevelList"
        Me.RailLevelList.Size = New System.Drawing.Size(235, 92)
        Me.RailLevelList.TabIndex = 1
        '
        'DiagonalBraceLevelList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RailLevelList)
        Me.Controls.Add(Me.RailLevelCombo)
        Me.Name = "DiagonalBraceLevelList"
        Me.Size = New System.Drawing.Size(290, 187)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RailLevelCombo As System.Windows.Forms.ComboBox
    Friend WithEvents RailLevelList As System.Windows.Forms.CheckedListBox
End Class
