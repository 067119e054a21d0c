<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.B_n = New System.Windows.Forms.CheckBox()
        Me.B_d = New System.Windows.Forms.CheckBox()
        Me.b_l = New System.Windows.Forms.CheckBox()
        Me.B_m = New System.Windows.Forms.CheckBox()
        Me.B_i = New System.Windows.Forms.CheckBox()
        Me.B_c = New System.Windows.Forms.CheckBox()
        Me.B_s = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Executer = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B_n
        '
        Me.B_n.AutoSize = True
        Me.B_n.Location = New System.Drawing.Point(26, 123)
        Me.B_n.Name = "B_n"
        Me.B_n.Size = New System.Drawing.Size(81, 17)
        Me.B_n.TabIndex = 0
        Me.B_n.Text = "Naissances"
        Me.B_n.UseVisualStyleBackColor = True
        '
        'B_d
        '
        Me.B_d.AutoSize = True
        Me.B_d.Location = New System.Drawing.Point(26, 162)
        Me.B_d.Name = "B_d"
        Me.B_d.Size = New System.Drawing.Size(57, 17)
        Me.B_d.TabIndex = 1
        Me.B_d.Text = "Deces"
        Me.B_d.UseVisualStyleBackColor = True
        '
        'b_l
        '
        Me.b_l.AutoSize = True
        Me.b_l.Location = New System.Drawing.Point(26, 202)
        Me.b_l.Name = "b_l"
        Me.b_l.Size = New System.Drawing.Size(58, 17)
        Me.b_l.TabIndex = 2
        Me.b_l.Text = "Syritix"
        Me.b_l.UseVisualStyleBackColor = True
        '
        'B_m
        '
        Me.B_m.AutoSize = True
        Me.B_m.Location = New System.Drawing.Point(113, 123)
        Me.B_m.Name = "B_m"
        Me.B_m.Size = New System.Drawing.Size(69, 17)
        Me.B_m.TabIndex = 3
        Me.B_m.Text = "Mariages"
        Me.B_m.UseVisualStyleBackColor = True
        '
        'B_i
        '
        Me.B_i.AutoSize = True
        Me.B_i.Location = New System.Drawing.Point(113, 162)
        Me.B_i.Name = "B_i"
        Me.B_i.Size = New System.Drawing.Size(63, 17)
        Me.B_i.TabIndex = 4
        Me.B_i.Text = "Divorce"
        Me.B_i.UseVisualStyleBackColor = True
        '
        'B_c
        '
        Me.B_c.AutoSize = True
        Me.B_c.Location = New System.Drawing.Point(113, 202)
        Me.B_c.Name = "B_c"
        Me.B_c.Size = New System.Drawing.Size(60, 17)
        Me.B_c.TabIndex = 5
        Me.B_c.Text = "Contrat"
        Me.B_c.UseVisualStyleBackColor = True
        '
        'B_s
        '
        Me.B_s.AutoSize = True
        Me.B_s.Location = New System.Drawing.Point(200, 123)
        Me.B_s.Name = "B_s"
        Me.B_s.Size = New System.Drawing.Size(65, 17)
        Me.B_s.TabIndex = 6
        Me.B_s.Text = "Sources"
        Me.B_s.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Executer
        '
        Me.Executer.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Executer.Location = New System.Drawing.Point(131, 276)
        Me.Executer.Name = "Executer"
        Me.Executer.Size = New System.Drawing.Size(129, 44)
        Me.Executer.TabIndex = 7
        Me.Executer.Text = "Exécuter"
        Me.Executer.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 19)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Individu"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(109, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 19)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Famille"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(196, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 19)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Source"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(156, 337)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(116, 13)
        Me.LinkLabel1.TabIndex = 14
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.gedlove.example/Gedlove"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.nlogo100
        Me.PictureBox1.Location = New System.Drawing.Point(12, 246)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(99, 104)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.gedlove
        Me.PictureBox2.Location = New System.Drawing.Point(48, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(236, 50)
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(223, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "V1.2"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 362)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Executer)
        Me.Controls.Add(Me.B_s)
        Me.Controls.Add(Me.B_c)
        Me.Controls.Add(Me.B_i)
        Me.Controls.Add(Me.B_m)
        Me.Controls.Add(Me.b_l)
        Me.Controls.Add(Me.B_d)
        Me.Controls.Add(Me.B_n)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_n As System.Windows.Forms.CheckBox
    Friend WithEvents B_d As System.Windows.Forms.CheckBox
    Friend WithEvents b_l As System.Windows.Forms.CheckBox
    Friend WithEvents B_m As System.Windows.Forms.CheckBox
    Friend WithEvents B_i As System.Windows.Forms.CheckBox
    Friend WithEvents B_c As System.Windows.Forms.CheckBox
    Friend WithEvents B_s As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Executer As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
