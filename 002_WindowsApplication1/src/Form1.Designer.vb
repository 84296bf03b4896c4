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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnDrawText = New System.Windows.Forms.Button()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.btnPrintText = New System.Windows.Forms.Button()
        Me.txtInput3 = New System.Windows.Forms.TextBox()
        Me.txtInput21 = New System.Windows.Forms.TextBox()
        Me.txtInput22 = New System.Windows.Forms.TextBox()
        Me.txtInput23 = New System.Windows.Forms.TextBox()
        Me.txtInput31 = New System.Windows.Forms.TextBox()
        Me.txtInput4 = New System.Windows.Forms.TextBox()
        Me.startXT = New System.Windows.Forms.TextBox()
        Me.startYT = New System.Windows.Forms.TextBox()
        Me.startY2T = New System.Windows.Forms.TextBox()
        Me.startX2T = New System.Windows.Forms.TextBox()
        Me.startY3T = New System.Windows.Forms.TextBox()
        Me.startX3T = New System.Windows.Forms.TextBox()
        Me.startY4T = New System.Windows.Forms.TextBox()
        Me.startX4T = New System.Windows.Forms.TextBox()
        Me.startY7T = New System.Windows.Forms.TextBox()
        Me.startX7T = New System.Windows.Forms.TextBox()
        Me.startY5T = New System.Windows.Forms.TextBox()
        Me.startX5T = New System.Windows.Forms.TextBox()
        Me.startY6T = New System.Windows.Forms.TextBox()
        Me.startX6T = New System.Windows.Forms.TextBox()
        Me.AddRecordIni = New System.Windows.Forms.Button()
        Me.CantHojas = New System.Windows.Forms.TextBox()
        Me.CantCheques = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(996, 287)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnDrawText
        '
        Me.btnDrawText.Location = New System.Drawing.Point(46, 324)
        Me.btnDrawText.Name = "btnDrawText"
        Me.btnDrawText.Size = New System.Drawing.Size(103, 23)
        Me.btnDrawText.TabIndex = 1
        Me.btnDrawText.Text = "Dibujar Texto"
        Me.btnDrawText.UseVisualStyleBackColor = True
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(169, 324)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(502, 20)
        Me.txtInput.TabIndex = 2
        Me.txtInput.Text = "999.999.999.999"
        '
        'btnPrintText
        '
        Me.btnPrintText.Location = New System.Drawing.Point(677, 321)
        Me.btnPrintText.Name = "btnPrintText"
        Me.btnPrintText.Size = New System.Drawing.Size(75, 23)
        Me.btnPrintText.TabIndex = 3
        Me.btnPrintText.Text = "Imprimir"
        Me.btnPrintText.UseVisualStyleBackColor = True
        '
        'txtInput3
        '
        Me.txtInput3.Location = New System.Drawing.Point(169, 407)
        Me.txtInput3.Name = "txtInput3"
        Me.txtInput3.Size = New System.Drawing.Size(523, 20)
        Me.txtInput3.TabIndex = 4
        Me.txtInput3.Text = "Novecientos noventa y nueve mil novecientos noventa y nueve millones novecientos"
        '
        'txtInput21
        '
        Me.txtInput21.Location = New System.Drawing.Point(169, 350)
        Me.txtInput21.Name = "txtInput21"
        Me.txtInput21.Size = New System.Drawing.Size(37, 20)
        Me.txtInput21.TabIndex = 5
        Me.txtInput21.Text = "03"
        '
        'txtInput22
        '
        Me.txtInput22.Location = New System.Drawing.Point(221, 350)
        Me.txtInput22.Name = "txtInput22"
        Me.txtInput22.Size = New System.Drawing.Size(37, 20)
        Me.txtInput22.TabIndex = 6
        Me.txtInput22.Text = "12"
        '
        'txtInput23
        '
        Me.txtInput23.Location = New System.Drawing.Point(275, 350)
        Me.txtInput23.Name = "txtInput23"
        Me.txtInput23.Size = New System.Drawing.Size(37, 20)
        Me.txtInput23.TabIndex = 7
        Me.txtInput23.Text = "24"
        '
        'txtInput31
        '
        Me.txtInput31.Location = New System.Drawing.Point(169, 439)
        Me.txtInput31.Name = "txtInput31"
        Me.txtInput31.Size = New System.Drawing.Size(523, 20)
        Me.txtInput31.TabIndex = 8
        Me.txtInput31.Text = "noventa y nueve mil novecientos noventa y nueve"
        '
        'txtInput4
        '
        Me.txtInput4.Location = New System.Drawing.Point(169, 376)
        Me.txtInput4.Name = "txtInput4"
        Me.txtInput4.Size = New System.Drawing.Size(523, 20)
        Me.txtInput4.TabIndex = 9
        Me.txtInput4.Text = "Juan Pablo Ruiz Soto"
        '
        'startXT
        '
        Me.startXT.Location = New System.Drawing.Point(1058, 52)
        Me.startXT.Name = "startXT"
        Me.startXT.Size = New System.Drawing.Size(62, 20)
        Me.startXT.TabIndex = 10
        Me.startXT.Text = "165"
        '
        'startYT
        '
        Me.startYT.Location = New System.Drawing.Point(1126, 52)
        Me.startYT.Name = "startYT"
        Me.startYT.Size = New System.Drawing.Size(62, 20)
        Me.startYT.TabIndex = 11
        Me.startYT.Text = "1"
        '
        'startY2T
        '
        Me.startY2T.Location = New System.Drawing.Point(1126, 105)
        Me.startY2T.Name = "startY2T"
        Me.startY2T.Size = New System.Drawing.Size(62, 20)
        Me.startY2T.TabIndex = 13
        Me.startY2T.Text = "12"
        '
        'startX2T
        '
        Me.startX2T.Location = New System.Drawing.Point(1058, 105)
        Me.startX2T.Name = "startX2T"
        Me.startX2T.Size = New System.Drawing.Size(62, 20)
        Me.startX2T.TabIndex = 12
        Me.startX2T.Text = "126"
        '
        'startY3T
        '
        Me.startY3T.Location = New System.Drawing.Point(1126, 131)
        Me.startY3T.Name = "startY3T"
        Me.startY3T.Size = New System.Drawing.Size(62, 20)
        Me.startY3T.TabIndex = 15
        Me.startY3T.Text = "12"
        '
        'startX3T
        '
        Me.startX3T.Location = New System.Drawing.Point(1058, 131)
        Me.startX3T.Name = "startX3T"
        Me.startX3T.Size = New System.Drawing.Size(62, 20)
        Me.startX3T.TabIndex = 14
        Me.startX3T.Text = "138"
        '
        'startY4T
        '
        Me.startY4T.Location = New System.Drawing.Point(1126, 157)
        Me.startY4T.Name = "startY4T"
        Me.startY4T.Size = New System.Drawing.Size(62, 20)
        Me.startY4T.TabIndex = 17
        Me.startY4T.Text = "12"
        '
        'startX4T
        '
        Me.startX4T.Location = New System.Drawing.Point(1058, 157)
        Me.startX4T.Name = "startX4T"
        Me.startX4T.Size = New System.Drawing.Size(62, 20)
        Me.startX4T.TabIndex = 16
        Me.startX4T.Text = "157"
        '
        'startY7T
        '
        Me.startY7T.Location = New System.Drawing.Point(1126, 213)
        Me.startY7T.Name = "startY7T"
        Me.startY7T.Size = New System.Drawing.Size(62, 20)
        Me.startY7T.TabIndex = 19
        Me.startY7T.Text = "22"
        '
        'startX7T
        '
        Me.startX7T.Location = New System.Drawing.Point(1058, 213)
        Me.startX7T.Name = "startX7T"
        Me.startX7T.Size = New System.Drawing.Size(62, 20)
        Me.startX7T.TabIndex = 18
        Me.startX7T.Text = "73"
        '
        'startY5T
        '
        Me.startY5T.Location = New System.Drawing.Point(1126, 279)
        Me.startY5T.Name = "startY5T"
        Me.startY5T.Size = New System.Drawing.Size(62, 20)
        Me.startY5T.TabIndex = 21
        Me.startY5T.Text = "28"
        '
        'startX5T
        '
        Me.startX5T.Location = New System.Drawing.Point(1058, 279)
        Me.startX5T.Name = "startX5T"
        Me.startX5T.Size = New System.Drawing.Size(62, 20)
        Me.startX5T.TabIndex = 20
        Me.startX5T.Text = "73"
        '
        'startY6T
        '
        Me.startY6T.Location = New System.Drawing.Point(1126, 305)
        Me.startY6T.Name = "startY6T"
        Me.startY6T.Size = New System.Drawing.Size(62, 20)
        Me.startY6T.TabIndex = 23
        Me.startY6T.Text = "34"
        '
        'startX6T
        '
        Me.startX6T.Location = New System.Drawing.Point(1058, 305)
        Me.startX6T.Name = "startX6T"
        Me.startX6T.Size = New System.Drawing.Size(62, 20)
        Me.startX6T.TabIndex = 22
        Me.startX6T.Text = "40"
        '
        'AddRecordIni
        '
        Me.AddRecordIni.Location = New System.Drawing.Point(1113, 407)
        Me.AddRecordIni.Name = "AddRecordIni"
        Me.AddRecordIni.Size = New System.Drawing.Size(75, 23)
        Me.AddRecordIni.TabIndex = 24
        Me.AddRecordIni.Text = "Add Record"
        Me.AddRecordIni.UseVisualStyleBackColor = True
        '
        'CantHojas
        '
        Me.CantHojas.Location = New System.Drawing.Point(1058, 350)
        Me.CantHojas.Name = "CantHojas"
        Me.CantHojas.Size = New System.Drawing.Size(62, 20)
        Me.CantHojas.TabIndex = 25
        Me.CantHojas.Text = "3"
        '
        'CantCheques
        '
        Me.CantCheques.Location = New System.Drawing.Point(1058, 376)
        Me.CantCheques.Name = "CantCheques"
        Me.CantCheques.Size = New System.Drawing.Size(62, 20)
        Me.CantCheques.TabIndex = 26
        Me.CantCheques.Text = "4"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1210, 494)
        Me.Controls.Add(Me.CantCheques)
        Me.Controls.Add(Me.CantHojas)
        Me.Controls.Add(Me.AddRecordIni)
        Me.Controls.Add(Me.startY6T)
        Me.Controls.Add(Me.startX6T)
        Me.Controls.Add(Me.startY5T)
        Me.Controls.Add(Me.startX5T)
        Me.Controls.Add(Me.startY7T)
        Me.Controls.Add(Me.startX7T)
        Me.Controls.Add(Me.startY4T)
        Me.Controls.Add(Me.startX4T)
        Me.Controls.Add(Me.startY3T)
        Me.Controls.Add(Me.startX3T)
        Me.Controls.Add(Me.startY2T)
        Me.Controls.Add(Me.startX2T)
        Me.Controls.Add(Me.startYT)
        Me.Controls.Add(Me.startXT)
        Me.Controls.Add(Me.txtInput4)
        Me.Controls.Add(Me.txtInput31)
        Me.Controls.Add(Me.txtInput23)
        Me.Controls.Add(Me.txtInput22)
        Me.Controls.Add(Me.txtInput21)
        Me.Controls.Add(Me.txtInput3)
        Me.Controls.Add(Me.btnPrintText)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.btnDrawText)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnDrawText As System.Windows.Forms.Button
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnPrintText As System.Windows.Forms.Button
    Friend WithEvents txtInput3 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput21 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput22 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput23 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput31 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput4 As System.Windows.Forms.TextBox
    Friend WithEvents startXT As System.Windows.Forms.TextBox
    Friend WithEvents startYT As System.Windows.Forms.TextBox
    Friend WithEvents startY2T As System.Windows.Forms.TextBox
    Friend WithEvents startX2T As System.Windows.Forms.TextBox
    Friend WithEvents startY3T As System.Windows.Forms.TextBox
    Friend WithEvents startX3T As System.Windows.Forms.TextBox
    Friend WithEvents startY4T As System.Windows.Forms.TextBox
    Friend WithEvents startX4T As System.Windows.Forms.TextBox
    Friend WithEvents startY7T As System.Windows.Forms.TextBox
    Friend WithEvents startX7T As System.Windows.Forms.TextBox
    Friend WithEvents startY5T As System.Windows.Forms.TextBox
    Friend WithEvents startX5T As System.Windows.Forms.TextBox
    Friend WithEvents startY6T As System.Windows.Forms.TextBox
    Friend WithEvents startX6T As System.Windows.Forms.TextBox
    Friend WithEvents AddRecordIni As System.Windows.Forms.Button
    Friend WithEvents CantHojas As System.Windows.Forms.TextBox
    Friend WithEvents CantCheques As System.Windows.Forms.TextBox

End Class
