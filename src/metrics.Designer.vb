<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class metrics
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(metrics))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.natcode = New System.Windows.Forms.Label()
        Me.savefilebutton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.selfdelete = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Azure
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.natcode)
        Me.Panel1.Controls.Add(Me.savefilebutton)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.selfdelete)
        Me.Panel1.Location = New System.Drawing.Point(9, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 307)
        Me.Panel1.TabIndex = 309
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Azure
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.TextBox1.Location = New System.Drawing.Point(10, 44)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(388, 218)
        Me.TextBox1.TabIndex = 257
        '
        'natcode
        '
        Me.natcode.BackColor = System.Drawing.Color.Transparent
        Me.natcode.Font = New System.Drawing.Font("Arial", 27.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.natcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.natcode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.natcode.Location = New System.Drawing.Point(10, 2)
        Me.natcode.Name = "natcode"
        Me.natcode.Size = New System.Drawing.Size(388, 39)
        Me.natcode.TabIndex = 253
        Me.natcode.Text = "METRICS"
        Me.natcode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'savefilebutton
        '
        Me.savefilebutton.BackColor = System.Drawing.Color.Azure
        Me.savefilebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.savefilebutton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.savefilebutton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.savefilebutton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.savefilebutton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSeaGreen
        Me.savefilebutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.savefilebutton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.savefilebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.savefilebutton.Location = New System.Drawing.Point(278, 269)
        Me.savefilebutton.Name = "savefilebutton"
        Me.savefilebutton.Size = New System.Drawing.Size(120, 30)
        Me.savefilebutton.TabIndex = 255
        Me.savefilebutton.Text = "Close"
        Me.savefilebutton.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(350, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 306
        Me.Label3.Text = "0"
        Me.Label3.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Azure
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSeaGreen
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(152, 269)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 30)
        Me.Button1.TabIndex = 256
        Me.Button1.Text = "Copy Info"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'selfdelete
        '
        Me.selfdelete.Location = New System.Drawing.Point(84, 121)
        Me.selfdelete.Name = "selfdelete"
        Me.selfdelete.Size = New System.Drawing.Size(279, 20)
        Me.selfdelete.TabIndex = 304
        Me.selfdelete.Text = "ping 127.0.0.1 -n 6 > nul" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del """ & _
    "PATHEXEIS\mono.security.dll""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del """ & _
    "PATHEXEIS\npgsql.dll""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del """ & _
    "PATHEXEIS\telrono.exe""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del """ & _
    "PATHEXEIS\Evmeria.Orpheus.IM1.BaseControl.dll"""
        Me.selfdelete.Visible = False
        '
        'metrics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(426, 322)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "metrics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "metrics"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents natcode As System.Windows.Forms.Label
    Friend WithEvents savefilebutton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents selfdelete As System.Windows.Forms.TextBox
End Class
