<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.grid = New System.Windows.Forms.DataGridView
        Me.progress = New System.Windows.Forms.ProgressBar
        Me.commands = New System.Windows.Forms.FlowLayoutPanel
        Me.butCopy = New System.Windows.Forms.Button
        Me.butSaveCSV = New System.Windows.Forms.Button
        Me.butSaveTAB = New System.Windows.Forms.Button
        Me.butAddFromClipboard = New System.Windows.Forms.Button
        Me.butAddFromFile = New System.Windows.Forms.Button
        Me.butMerge = New System.Windows.Forms.Button
        Me.butWebsite = New System.Windows.Forms.Button
        Me.butOrder = New System.Windows.Forms.Button
        CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.commands.SuspendLayout()
        Me.SuspendLayout()
        '
        'grid
        '
        Me.grid.AllowUserToAddRows = False
        Me.grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grid.Name = "grid"
        Me.grid.TabIndex = 0
        '
        'progress
        '
        Me.progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.progress.Name = "progress"
        Me.progress.TabIndex = 1
        '
        'commands
        '
        Me.commands.AutoSize = True
        Me.commands.Controls.Add(Me.butCopy)
        Me.commands.Controls.Add(Me.butSaveCSV)
        Me.commands.Controls.Add(Me.butSaveTAB)
        Me.commands.Controls.Add(Me.butAddFromClipboard)
        Me.commands.Controls.Add(Me.butAddFromFile)
        Me.commands.Controls.Add(Me.butMerge)
        Me.commands.Controls.Add(Me.butWebsite)
        Me.commands.Controls.Add(Me.butOrder)
        Me.commands.Dock = System.Windows.Forms.DockStyle.Top
        Me.commands.Name = "commands"
        Me.commands.TabIndex = 2
        '
        'butCopy
        '
        Me.butCopy.AutoSize = True
        Me.butCopy.Name = "butCopy"
        Me.butCopy.TabIndex = 0
        Me.butCopy.Text = "Copy"
        Me.butCopy.UseVisualStyleBackColor = True
        '
        'butSaveCSV
        '
        Me.butSaveCSV.AutoSize = True
        Me.butSaveCSV.Name = "butSaveCSV"
        Me.butSaveCSV.TabIndex = 1
        Me.butSaveCSV.Text = "Save as CSV"
        Me.butSaveCSV.UseVisualStyleBackColor = True
        '
        'butSaveTAB
        '
        Me.butSaveTAB.AutoSize = True
        Me.butSaveTAB.Name = "butSaveTAB"
        Me.butSaveTAB.TabIndex = 2
        Me.butSaveTAB.Text = "Save as TAB"
        Me.butSaveTAB.UseVisualStyleBackColor = True
        '
        'butAddFromClipboard
        '
        Me.butAddFromClipboard.AutoSize = True
        Me.butAddFromClipboard.Name = "butAddFromClipboard"
        Me.butAddFromClipboard.TabIndex = 3
        Me.butAddFromClipboard.Text = "Add from clipboard"
        Me.butAddFromClipboard.UseVisualStyleBackColor = True
        '
        'butAddFromFile
        '
        Me.butAddFromFile.AutoSize = True
        Me.butAddFromFile.Name = "butAddFromFile"
        Me.butAddFromFile.TabIndex = 4
        Me.butAddFromFile.Text = "Add from file"
        Me.butAddFromFile.UseVisualStyleBackColor = True
        '
        'butMerge
        '
        Me.butMerge.AutoSize = True
        Me.butMerge.Name = "butMerge"
        Me.butMerge.TabIndex = 5
        Me.butMerge.Text = "Merge into file"
        Me.butMerge.UseVisualStyleBackColor = True
        '
        'butWebsite
        '
        Me.butWebsite.AutoSize = True
        Me.butWebsite.Name = "butWebsite"
        Me.butWebsite.TabIndex = 6
        Me.butWebsite.Text = "Website"
        Me.butWebsite.UseVisualStyleBackColor = True
        '
        'butOrder
        '
        Me.butOrder.AutoSize = True
        Me.butOrder.Name = "butOrder"
        Me.butOrder.TabIndex = 7
        Me.butOrder.Text = "Order"
        Me.butOrder.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(692, 416)
        Me.Controls.Add(Me.grid)
        Me.Controls.Add(Me.progress)
        Me.Controls.Add(Me.commands)
        Me.Name = "Form1"
        Me.Text = "Yellow Pages Grabber"
        CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.commands.ResumeLayout(False)
        Me.commands.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grid As System.Windows.Forms.DataGridView
    Friend WithEvents progress As System.Windows.Forms.ProgressBar
    Friend WithEvents commands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents butCopy As System.Windows.Forms.Button
    Friend WithEvents butSaveCSV As System.Windows.Forms.Button
    Friend WithEvents butSaveTAB As System.Windows.Forms.Button
    Friend WithEvents butAddFromClipboard As System.Windows.Forms.Button
    Friend WithEvents butAddFromFile As System.Windows.Forms.Button
    Friend WithEvents butMerge As System.Windows.Forms.Button
    Friend WithEvents butWebsite As System.Windows.Forms.Button
    Friend WithEvents butOrder As System.Windows.Forms.Button

End Class
