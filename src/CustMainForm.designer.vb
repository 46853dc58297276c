<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustMainForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Text0 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.ComPF = New System.Windows.Forms.ComboBox()
        Me.ComBonus = New System.Windows.Forms.ComboBox()
        Me.NFHapp = New System.Windows.Forms.ComboBox()
        Me.NFHCalDays = New System.Windows.Forms.ComboBox()
        Me.ComboOTCalDays = New System.Windows.Forms.ComboBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButClose = New System.Windows.Forms.Button()
        Me.ButList = New System.Windows.Forms.Button()
        Me.ButDelete = New System.Windows.Forms.Button()
        Me.ButModify = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButNew = New System.Windows.Forms.Button()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cust Code"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Cust Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Address"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 242)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Phone No"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 274)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 18)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Mobile No"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 318)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 18)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Area"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 364)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(229, 18)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "PF applicable on Leave Wages"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 396)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(195, 18)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Bonus Amount Applicable"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(31, 428)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(153, 18)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "NFH with allowance"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(31, 460)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 18)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "NFH Cal Days "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(31, 492)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(262, 18)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "OT cal Days (0 for reg calculation)"
        '
        'Text0
        '
        Me.Text0.Location = New System.Drawing.Point(188, 42)
        Me.Text0.Name = "Text0"
        Me.Text0.Size = New System.Drawing.Size(396, 26)
        Me.Text0.TabIndex = 11
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(188, 74)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(396, 26)
        Me.Text1.TabIndex = 12
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(188, 106)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(265, 26)
        Me.Text2.TabIndex = 13
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(188, 138)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(265, 26)
        Me.Text3.TabIndex = 14
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(188, 170)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(265, 26)
        Me.Text4.TabIndex = 15
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(188, 202)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(147, 26)
        Me.Text5.TabIndex = 16
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(356, 202)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(97, 26)
        Me.Text6.TabIndex = 17
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(188, 234)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(265, 26)
        Me.Text7.TabIndex = 18
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(188, 266)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(265, 26)
        Me.Text8.TabIndex = 19
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(188, 310)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(265, 26)
        Me.Combo2.TabIndex = 20
        '
        'ComPF
        '
        Me.ComPF.FormattingEnabled = True
        Me.ComPF.Items.AddRange(New Object() {"Y", "N"})
        Me.ComPF.Location = New System.Drawing.Point(337, 356)
        Me.ComPF.Name = "ComPF"
        Me.ComPF.Size = New System.Drawing.Size(116, 26)
        Me.ComPF.TabIndex = 21
        Me.ComPF.Text = "Y"
        '
        'ComBonus
        '
        Me.ComBonus.FormattingEnabled = True
        Me.ComBonus.Items.AddRange(New Object() {"Y", "N"})
        Me.ComBonus.Location = New System.Drawing.Point(337, 388)
        Me.ComBonus.Name = "ComBonus"
        Me.ComBonus.Size = New System.Drawing.Size(116, 26)
        Me.ComBonus.TabIndex = 22
        Me.ComBonus.Text = "Y"
        '
        'NFHapp
        '
        Me.NFHapp.FormattingEnabled = True
        Me.NFHapp.Items.AddRange(New Object() {"Y", "N"})
        Me.NFHapp.Location = New System.Drawing.Point(337, 420)
        Me.NFHapp.Name = "NFHapp"
        Me.NFHapp.Size = New System.Drawing.Size(116, 26)
        Me.NFHapp.TabIndex = 23
        Me.NFHapp.Text = "Y"
        '
        'NFHCalDays
        '
        Me.NFHCalDays.FormattingEnabled = True
        Me.NFHCalDays.Items.AddRange(New Object() {"26", "30"})
        Me.NFHCalDays.Location = New System.Drawing.Point(337, 452)
        Me.NFHCalDays.Name = "NFHCalDays"
        Me.NFHCalDays.Size = New System.Drawing.Size(116, 26)
        Me.NFHCalDays.TabIndex = 24
        Me.NFHCalDays.Text = "26"
        '
        'ComboOTCalDays
        '
        Me.ComboOTCalDays.FormattingEnabled = True
        Me.ComboOTCalDays.Items.AddRange(New Object() {"26", "30", "31"})
        Me.ComboOTCalDays.Location = New System.Drawing.Point(337, 484)
        Me.ComboOTCalDays.Name = "ComboOTCalDays"
        Me.ComboOTCalDays.Size = New System.Drawing.Size(116, 26)
        Me.ComboOTCalDays.TabIndex = 25
        Me.ComboOTCalDays.Text = "0"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(700, 42)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(658, 468)
        Me.DG1.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.ButClose)
        Me.GroupBox1.Controls.Add(Me.ButList)
        Me.GroupBox1.Controls.Add(Me.ButDelete)
        Me.GroupBox1.Controls.Add(Me.ButModify)
        Me.GroupBox1.Controls.Add(Me.ButSave)
        Me.GroupBox1.Controls.Add(Me.ButNew)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 557)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1384, 73)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        '
        'ButClose
        '
        Me.ButClose.Location = New System.Drawing.Point(1265, 25)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(93, 38)
        Me.ButClose.TabIndex = 5
        Me.ButClose.Text = "Close"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'ButList
        '
        Me.ButList.Location = New System.Drawing.Point(700, 25)
        Me.ButList.Name = "ButList"
        Me.ButList.Size = New System.Drawing.Size(93, 38)
        Me.ButList.TabIndex = 4
        Me.ButList.Text = "List"
        Me.ButList.UseVisualStyleBackColor = True
        '
        'ButDelete
        '
        Me.ButDelete.Location = New System.Drawing.Point(360, 25)
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(93, 38)
        Me.ButDelete.TabIndex = 3
        Me.ButDelete.Text = "Delete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'ButModify
        '
        Me.ButModify.Location = New System.Drawing.Point(251, 25)
        Me.ButModify.Name = "ButModify"
        Me.ButModify.Size = New System.Drawing.Size(93, 38)
        Me.ButModify.TabIndex = 2
        Me.ButModify.Text = "Modify"
        Me.ButModify.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(142, 25)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(93, 38)
        Me.ButSave.TabIndex = 1
        Me.ButSave.Text = "Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButNew
        '
        Me.ButNew.Location = New System.Drawing.Point(34, 25)
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(93, 38)
        Me.ButNew.TabIndex = 0
        Me.ButNew.Text = "New"
        Me.ButNew.UseVisualStyleBackColor = True
        '
        'CustMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.ComboOTCalDays)
        Me.Controls.Add(Me.NFHCalDays)
        Me.Controls.Add(Me.NFHapp)
        Me.Controls.Add(Me.ComBonus)
        Me.Controls.Add(Me.ComPF)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Text8)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Text0)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "CustMainForm"
        Me.Text = "Unit / Customer Entry Form"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Text0 As System.Windows.Forms.TextBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Text6 As System.Windows.Forms.TextBox
    Friend WithEvents Text7 As System.Windows.Forms.TextBox
    Friend WithEvents Text8 As System.Windows.Forms.TextBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComPF As System.Windows.Forms.ComboBox
    Friend WithEvents ComBonus As System.Windows.Forms.ComboBox
    Friend WithEvents NFHapp As System.Windows.Forms.ComboBox
    Friend WithEvents NFHCalDays As System.Windows.Forms.ComboBox
    Friend WithEvents ComboOTCalDays As System.Windows.Forms.ComboBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents ButList As System.Windows.Forms.Button
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents ButModify As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButNew As System.Windows.Forms.Button
End Class
