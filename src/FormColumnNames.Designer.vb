<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormColumnNames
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormColumnNames))
        Me.tx_ColumnNames = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.but_Close = New System.Windows.Forms.Button()
        Me.but_Export = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tx_ColumnNames
        '
        Me.tx_ColumnNames.BackColor = System.Drawing.Color.White
        Me.tx_ColumnNames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tx_ColumnNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_ColumnNames.Location = New System.Drawing.Point(0, 0)
        Me.tx_ColumnNames.Multiline = True
        Me.tx_ColumnNames.Name = "tx_ColumnNames"
        Me.tx_ColumnNames.ReadOnly = True
        Me.tx_ColumnNames.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tx_ColumnNames.Size = New System.Drawing.Size(784, 516)
        Me.tx_ColumnNames.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.but_Export)
        Me.Panel1.Controls.Add(Me.but_Close)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 516)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 45)
        Me.Panel1.TabIndex = 1
        '
        'but_Close
        '
        Me.but_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_Close.Location = New System.Drawing.Point(672, 10)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(100, 25)
        Me.but_Close.TabIndex = 1
        Me.but_Close.Text = "Close"
        Me.but_Close.UseVisualStyleBackColor = True
        '
        'but_Export
        '
        Me.but_Export.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_Export.Location = New System.Drawing.Point(504, 10)
        Me.but_Export.Name = "but_Export"
        Me.but_Export.Size = New System.Drawing.Size(162, 25)
        Me.but_Export.TabIndex = 2
        Me.but_Export.Text = "Export CSV Column Names"
        Me.but_Export.UseVisualStyleBackColor = True
        '
        'FormColumnNames
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.tx_ColumnNames)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormColumnNames"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents tx_ColumnNames As TextBox
    Private WithEvents Panel1 As Panel
    Private WithEvents but_Close As Button
    Private WithEvents but_Export As Button
End Class
