<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainForm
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
        Me.saveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.loadDialog = New System.Windows.Forms.OpenFileDialog()
        Me.loadHistory = New System.Windows.Forms.Button()
        Me.saveHistory = New System.Windows.Forms.Button()
        Me.clearOutput = New System.Windows.Forms.Button()
        Me.inputTxt = New System.Windows.Forms.TextBox()
        Me.outputTxt = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'saveDialog
        '
        Me.saveDialog.Filter = "Calculation Log|*.txt"
        '
        'loadDialog
        '
        Me.loadDialog.Filter = "Calculation Log|*.txt"
        '
        'loadHistory
        '
        Me.loadHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.loadHistory.Location = New System.Drawing.Point(192, 287)
        Me.loadHistory.Name = "loadHistory"
        Me.loadHistory.Size = New System.Drawing.Size(77, 23)
        Me.loadHistory.TabIndex = 10
        Me.loadHistory.Text = "Load History"
        Me.loadHistory.UseVisualStyleBackColor = True
        '
        'saveHistory
        '
        Me.saveHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.saveHistory.Location = New System.Drawing.Point(12, 287)
        Me.saveHistory.Name = "saveHistory"
        Me.saveHistory.Size = New System.Drawing.Size(77, 23)
        Me.saveHistory.TabIndex = 9
        Me.saveHistory.Text = "Save History"
        Me.saveHistory.UseVisualStyleBackColor = True
        '
        'clearOutput
        '
        Me.clearOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clearOutput.Location = New System.Drawing.Point(197, 38)
        Me.clearOutput.Name = "clearOutput"
        Me.clearOutput.Size = New System.Drawing.Size(75, 23)
        Me.clearOutput.TabIndex = 7
        Me.clearOutput.Text = "Clear"
        Me.clearOutput.UseVisualStyleBackColor = True
        '
        'inputTxt
        '
        Me.inputTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.inputTxt.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.inputTxt.Location = New System.Drawing.Point(12, 12)
        Me.inputTxt.Name = "inputTxt"
        Me.inputTxt.Size = New System.Drawing.Size(260, 21)
        Me.inputTxt.TabIndex = 6
        '
        'outputTxt
        '
        Me.outputTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.outputTxt.BackColor = System.Drawing.SystemColors.Window
        Me.outputTxt.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.outputTxt.Location = New System.Drawing.Point(12, 67)
        Me.outputTxt.Multiline = True
        Me.outputTxt.Name = "outputTxt"
        Me.outputTxt.ReadOnly = True
        Me.outputTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.outputTxt.Size = New System.Drawing.Size(260, 214)
        Me.outputTxt.TabIndex = 8
        Me.outputTxt.WordWrap = False
        '
        'mainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 322)
        Me.Controls.Add(Me.loadHistory)
        Me.Controls.Add(Me.saveHistory)
        Me.Controls.Add(Me.clearOutput)
        Me.Controls.Add(Me.inputTxt)
        Me.Controls.Add(Me.outputTxt)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 500)
        Me.MinimumSize = New System.Drawing.Size(300, 360)
        Me.Name = "mainForm"
        Me.Text = "CommandLine Calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents saveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents loadDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents loadHistory As System.Windows.Forms.Button
    Friend WithEvents saveHistory As System.Windows.Forms.Button
    Friend WithEvents clearOutput As System.Windows.Forms.Button
    Friend WithEvents inputTxt As System.Windows.Forms.TextBox
    Friend WithEvents outputTxt As System.Windows.Forms.TextBox

End Class
