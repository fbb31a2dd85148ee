<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.Schedule_Grid = New System.Windows.Forms.DataGridView()
        Me.Add_Button = New System.Windows.Forms.Button()
        Me.Delete_Button = New System.Windows.Forms.Button()
        CType(Me.Schedule_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Schedule_Grid
        '
        Me.Schedule_Grid.AllowUserToAddRows = False
        Me.Schedule_Grid.AllowUserToDeleteRows = False
        Me.Schedule_Grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Schedule_Grid.ColumnCount = 8
        Me.Schedule_Grid.Columns(0).HeaderText = "Name"
        Me.Schedule_Grid.Columns(1).HeaderText = "Target"
        Me.Schedule_Grid.Columns(2).HeaderText = "Days"
        Me.Schedule_Grid.Columns(3).HeaderText = "On time"
        Me.Schedule_Grid.Columns(4).HeaderText = "Off time"
        Me.Schedule_Grid.Columns(5).HeaderText = "Start date"
        Me.Schedule_Grid.Columns(6).HeaderText = "End date"
        Me.Schedule_Grid.Columns(7).HeaderText = "Enabled"
        Me.Schedule_Grid.Location = New System.Drawing.Point(12, 12)
        Me.Schedule_Grid.MultiSelect = False
        Me.Schedule_Grid.Name = "Schedule_Grid"
        Me.Schedule_Grid.ReadOnly = True
        Me.Schedule_Grid.RowHeadersVisible = False
        Me.Schedule_Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Schedule_Grid.Size = New System.Drawing.Size(760, 300)
        Me.Schedule_Grid.TabIndex = 0
        '
        'Add_Button
        '
        Me.Add_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Add_Button.Location = New System.Drawing.Point(616, 324)
        Me.Add_Button.Name = "Add_Button"
        Me.Add_Button.Size = New System.Drawing.Size(75, 23)
        Me.Add_Button.TabIndex = 1
        Me.Add_Button.Text = "Add..."
        Me.Add_Button.UseVisualStyleBackColor = True
        '
        'Delete_Button
        '
        Me.Delete_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Delete_Button.Location = New System.Drawing.Point(697, 324)
        Me.Delete_Button.Name = "Delete_Button"
        Me.Delete_Button.Size = New System.Drawing.Size(75, 23)
        Me.Delete_Button.TabIndex = 2
        Me.Delete_Button.Text = "Delete"
        Me.Delete_Button.UseVisualStyleBackColor = True
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 359)
        Me.Controls.Add(Me.Delete_Button)
        Me.Controls.Add(Me.Add_Button)
        Me.Controls.Add(Me.Schedule_Grid)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iCatcher Scheduler"
        CType(Me.Schedule_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Schedule_Grid As System.Windows.Forms.DataGridView
    Friend WithEvents Add_Button As System.Windows.Forms.Button
    Friend WithEvents Delete_Button As System.Windows.Forms.Button
End Class
