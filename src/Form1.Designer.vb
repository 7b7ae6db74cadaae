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
        Me.Pingbtn = New System.Windows.Forms.Button
        Me.logbox = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PingDGV = New System.Windows.Forms.DataGridView
        Me.ReloadBtn = New System.Windows.Forms.Button
        Me.IPcol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IDcol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Resultcol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LastTestedcol = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.PingDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pingbtn
        '
        Me.Pingbtn.Location = New System.Drawing.Point(15, 26)
        Me.Pingbtn.Name = "Pingbtn"
        Me.Pingbtn.Size = New System.Drawing.Size(110, 23)
        Me.Pingbtn.TabIndex = 0
        Me.Pingbtn.Text = "Ping"
        Me.Pingbtn.UseVisualStyleBackColor = True
        '
        'logbox
        '
        Me.logbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.logbox.Location = New System.Drawing.Point(12, 332)
        Me.logbox.Name = "logbox"
        Me.logbox.ReadOnly = True
        Me.logbox.Size = New System.Drawing.Size(415, 94)
        Me.logbox.TabIndex = 1
        Me.logbox.Text = ""
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 316)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Log"
        '
        'PingDGV
        '
        Me.PingDGV.AllowUserToAddRows = False
        Me.PingDGV.AllowUserToDeleteRows = False
        Me.PingDGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PingDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.PingDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PingDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IPcol, Me.IDcol, Me.Resultcol, Me.LastTestedcol})
        Me.PingDGV.Location = New System.Drawing.Point(15, 68)
        Me.PingDGV.Name = "PingDGV"
        Me.PingDGV.ReadOnly = True
        Me.PingDGV.RowHeadersVisible = False
        Me.PingDGV.Size = New System.Drawing.Size(412, 234)
        Me.PingDGV.TabIndex = 3
        '
        'ReloadBtn
        '
        Me.ReloadBtn.Location = New System.Drawing.Point(131, 26)
        Me.ReloadBtn.Name = "ReloadBtn"
        Me.ReloadBtn.Size = New System.Drawing.Size(102, 23)
        Me.ReloadBtn.TabIndex = 4
        Me.ReloadBtn.Text = "Reload"
        Me.ReloadBtn.UseVisualStyleBackColor = True
        '
        'IPcol
        '
        Me.IPcol.HeaderText = "IP Address"
        Me.IPcol.Name = "IPcol"
        Me.IPcol.ReadOnly = True
        '
        'IDcol
        '
        Me.IDcol.HeaderText = "ID"
        Me.IDcol.Name = "IDcol"
        Me.IDcol.ReadOnly = True
        Me.IDcol.Visible = False
        '
        'Resultcol
        '
        Me.Resultcol.HeaderText = "Result"
        Me.Resultcol.Name = "Resultcol"
        Me.Resultcol.ReadOnly = True
        '
        'LastTestedcol
        '
        Me.LastTestedcol.HeaderText = "Last Tested"
        Me.LastTestedcol.Name = "LastTestedcol"
        Me.LastTestedcol.ReadOnly = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 438)
        Me.Controls.Add(Me.ReloadBtn)
        Me.Controls.Add(Me.PingDGV)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.logbox)
        Me.Controls.Add(Me.Pingbtn)
        Me.Name = "Form1"
        Me.Text = "PINGADING-DING"
        CType(Me.PingDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pingbtn As System.Windows.Forms.Button
    Friend WithEvents logbox As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PingDGV As System.Windows.Forms.DataGridView
    Friend WithEvents ReloadBtn As System.Windows.Forms.Button
    Friend WithEvents IPcol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDcol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Resultcol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastTestedcol As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
