<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.tabela = New System.Windows.Forms.DataGridView
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.list_leto = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.list_vrsta = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.list_Country = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.list_populacija = New System.Windows.Forms.ComboBox
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button24 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.list_kriteriji = New System.Windows.Forms.ListBox
        Me.filter = New System.Windows.Forms.Label
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.izvoz = New System.Windows.Forms.TextBox
        Me.izvoz1 = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.izvoz2 = New System.Windows.Forms.TextBox
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        CType(Me.tabela, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(533, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(108, 38)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Osveži"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tabela
        '
        Me.tabela.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabela.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tabela.Location = New System.Drawing.Point(10, 62)
        Me.tabela.Name = "tabela"
        Me.tabela.Size = New System.Drawing.Size(577, 310)
        Me.tabela.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(601, 62)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 31)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Structure"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(601, 99)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(71, 31)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "SpaGeDi"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(601, 136)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(71, 31)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Baps"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(601, 173)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(71, 40)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = "Genepop"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(600, 306)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(70, 33)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "Fstat"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(602, 345)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(71, 34)
        Me.Button7.TabIndex = 8
        Me.Button7.Text = "Arlequin"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(445, 15)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(66, 34)
        Me.Button8.TabIndex = 9
        Me.Button8.Text = "P"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(10, 28)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(75, 22)
        Me.Button10.TabIndex = 11
        Me.Button10.Text = "Filtri"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Button14)
        Me.GroupBox1.Controls.Add(Me.Button13)
        Me.GroupBox1.Controls.Add(Me.Button12)
        Me.GroupBox1.Controls.Add(Me.Button11)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.list_leto)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.list_vrsta)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.list_Country)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.list_populacija)
        Me.GroupBox1.Controls.Add(Me.Button25)
        Me.GroupBox1.Controls.Add(Me.Button24)
        Me.GroupBox1.Controls.Add(Me.Button23)
        Me.GroupBox1.Controls.Add(Me.Button22)
        Me.GroupBox1.Controls.Add(Me.list_kriteriji)
        Me.GroupBox1.Controls.Add(Me.filter)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(581, 320)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filtri"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(19, 238)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(89, 17)
        Me.CheckBox1.TabIndex = 152
        Me.CheckBox1.Text = "samo aktivne"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(266, 188)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(69, 19)
        Me.Button14.TabIndex = 151
        Me.Button14.Text = "Dodaj filter"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(266, 154)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(69, 19)
        Me.Button13.TabIndex = 150
        Me.Button13.Text = "Dodaj filter"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(266, 121)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(69, 19)
        Me.Button12.TabIndex = 149
        Me.Button12.Text = "Dodaj filter"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(266, 85)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(69, 19)
        Me.Button11.TabIndex = 148
        Me.Button11.Text = "Dodaj filter"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(6, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 24)
        Me.Label3.TabIndex = 147
        Me.Label3.Text = "Leto vz.:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'list_leto
        '
        Me.list_leto.Location = New System.Drawing.Point(81, 188)
        Me.list_leto.Name = "list_leto"
        Me.list_leto.Size = New System.Drawing.Size(182, 21)
        Me.list_leto.TabIndex = 146
        Me.list_leto.Text = "list_leto"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(6, 154)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 24)
        Me.Label2.TabIndex = 145
        Me.Label2.Text = "Drv. vrsta:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'list_vrsta
        '
        Me.list_vrsta.Location = New System.Drawing.Point(81, 154)
        Me.list_vrsta.Name = "list_vrsta"
        Me.list_vrsta.Size = New System.Drawing.Size(182, 21)
        Me.list_vrsta.TabIndex = 144
        Me.list_vrsta.Text = "list_vrsta"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(6, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 24)
        Me.Label1.TabIndex = 143
        Me.Label1.Text = "Država:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'list_Country
        '
        Me.list_Country.Location = New System.Drawing.Point(81, 121)
        Me.list_Country.Name = "list_Country"
        Me.list_Country.Size = New System.Drawing.Size(182, 21)
        Me.list_Country.TabIndex = 142
        Me.list_Country.Text = "list_Country"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Location = New System.Drawing.Point(6, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 24)
        Me.Label18.TabIndex = 141
        Me.Label18.Text = "Populacija:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'list_populacija
        '
        Me.list_populacija.Location = New System.Drawing.Point(79, 84)
        Me.list_populacija.Name = "list_populacija"
        Me.list_populacija.Size = New System.Drawing.Size(182, 21)
        Me.list_populacija.TabIndex = 140
        Me.list_populacija.Text = "list_populacija"
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(125, 34)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(40, 23)
        Me.Button25.TabIndex = 78
        Me.Button25.Text = "ALI"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(79, 34)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(40, 23)
        Me.Button24.TabIndex = 77
        Me.Button24.Text = "IN"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(47, 34)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(26, 23)
        Me.Button23.TabIndex = 76
        Me.Button23.Text = ")"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(15, 34)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(26, 23)
        Me.Button22.TabIndex = 75
        Me.Button22.Text = "("
        Me.Button22.UseVisualStyleBackColor = True
        '
        'list_kriteriji
        '
        Me.list_kriteriji.Location = New System.Drawing.Point(341, 47)
        Me.list_kriteriji.Name = "list_kriteriji"
        Me.list_kriteriji.Size = New System.Drawing.Size(232, 225)
        Me.list_kriteriji.TabIndex = 65
        '
        'filter
        '
        Me.filter.AutoSize = True
        Me.filter.Location = New System.Drawing.Point(12, 18)
        Me.filter.Name = "filter"
        Me.filter.Size = New System.Drawing.Size(26, 13)
        Me.filter.TabIndex = 0
        Me.filter.Text = "filter"
        '
        'Button15
        '
        Me.Button15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button15.Location = New System.Drawing.Point(602, 219)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(71, 34)
        Me.Button15.TabIndex = 13
        Me.Button15.Text = "Convert"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button9.Location = New System.Drawing.Point(10, 2)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(65, 23)
        Me.Button9.TabIndex = 15
        Me.Button9.Text = "English"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(10, 378)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(663, 239)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button16)
        Me.TabPage1.Controls.Add(Me.izvoz)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(655, 213)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Export-1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button17)
        Me.TabPage2.Controls.Add(Me.izvoz1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(655, 213)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Export-2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'izvoz
        '
        Me.izvoz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.izvoz.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.izvoz.Location = New System.Drawing.Point(6, 28)
        Me.izvoz.Multiline = True
        Me.izvoz.Name = "izvoz"
        Me.izvoz.Size = New System.Drawing.Size(643, 179)
        Me.izvoz.TabIndex = 4
        '
        'izvoz1
        '
        Me.izvoz1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.izvoz1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.izvoz1.Location = New System.Drawing.Point(6, 26)
        Me.izvoz1.Multiline = True
        Me.izvoz1.Name = "izvoz1"
        Me.izvoz1.Size = New System.Drawing.Size(643, 182)
        Me.izvoz1.TabIndex = 5
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button18)
        Me.TabPage3.Controls.Add(Me.izvoz2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(655, 213)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Export-3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'izvoz2
        '
        Me.izvoz2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.izvoz2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.izvoz2.Location = New System.Drawing.Point(6, 28)
        Me.izvoz2.Multiline = True
        Me.izvoz2.Name = "izvoz2"
        Me.izvoz2.Size = New System.Drawing.Size(643, 180)
        Me.izvoz2.TabIndex = 5
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(5, 3)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(104, 22)
        Me.Button16.TabIndex = 15
        Me.Button16.Tag = "Shrani v odložišče"
        Me.Button16.Text = "V mem"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(5, 3)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(104, 22)
        Me.Button17.TabIndex = 16
        Me.Button17.Tag = "Shrani v odložišče"
        Me.Button17.Text = "V mem"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(6, 3)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(104, 22)
        Me.Button18.TabIndex = 16
        Me.Button18.Tag = "Shrani v odložišče"
        Me.Button18.Text = "V mem"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 622)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.tabela)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form1"
        Me.Text = "MOLEKBASE"
        CType(Me.tabela, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tabela As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
End Class
