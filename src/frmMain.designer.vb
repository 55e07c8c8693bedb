<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.Label5 = New System.Windows.Forms.Label
    Me.PictureBox1 = New System.Windows.Forms.PictureBox
    Me.btnGet = New System.Windows.Forms.Button
    Me.btnAdd = New System.Windows.Forms.Button
    Me.Panel1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.Window
    Me.Panel1.CausesValidation = False
    Me.Panel1.Controls.Add(Me.Label5)
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(313, 91)
    Me.Panel1.TabIndex = 25
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Arial", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(90, 17)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(188, 56)
    Me.Label5.TabIndex = 17
    Me.Label5.Text = "SnipPit"
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(0, 1)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(84, 90)
    Me.PictureBox1.TabIndex = 16
    Me.PictureBox1.TabStop = False
    '
    'btnGet
    '
    Me.btnGet.Location = New System.Drawing.Point(88, 151)
    Me.btnGet.Name = "btnGet"
    Me.btnGet.Size = New System.Drawing.Size(137, 30)
    Me.btnGet.TabIndex = 24
    Me.btnGet.Text = "Get/Edit/Delete Snippet"
    Me.btnGet.UseVisualStyleBackColor = True
    '
    'btnAdd
    '
    Me.btnAdd.Location = New System.Drawing.Point(88, 115)
    Me.btnAdd.Name = "btnAdd"
    Me.btnAdd.Size = New System.Drawing.Size(137, 30)
    Me.btnAdd.TabIndex = 23
    Me.btnAdd.Text = "Add Snippet"
    Me.btnAdd.UseVisualStyleBackColor = True
    '
    'frmMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(313, 199)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.btnGet)
    Me.Controls.Add(Me.btnAdd)
    Me.Name = "frmMain"
    Me.Text = "frmMain"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents btnGet As System.Windows.Forms.Button
  Friend WithEvents btnAdd As System.Windows.Forms.Button
End Class
