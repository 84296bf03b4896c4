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
        Me.txtInput4 = New System.Windows.Forms.TextBox()
        Me.txtInput31 = New System.Windows.Forms.TextBox()
        Me.txtInput23 = New System.Windows.Forms.TextBox()
        Me.txtInput22 = New System.Windows.Forms.TextBox()
        Me.txtInput21 = New System.Windows.Forms.TextBox()
        Me.txtInput3 = New System.Windows.Forms.TextBox()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.CantCheques = New System.Windows.Forms.TextBox()
        Me.AddRecordIni = New System.Windows.Forms.Button()
        Me.startY6T = New System.Windows.Forms.TextBox()
        Me.startX6T = New System.Windows.Forms.TextBox()
        Me.startY5T = New System.Windows.Forms.TextBox()
        Me.startX5T = New System.Windows.Forms.TextBox()
        Me.startY7T = New System.Windows.Forms.TextBox()
        Me.startX7T = New System.Windows.Forms.TextBox()
        Me.startY4T = New System.Windows.Forms.TextBox()
        Me.startX4T = New System.Windows.Forms.TextBox()
        Me.startY3T = New System.Windows.Forms.TextBox()
        Me.startX3T = New System.Windows.Forms.TextBox()
        Me.startY2T = New System.Windows.Forms.TextBox()
        Me.startX2T = New System.Windows.Forms.TextBox()
        Me.startYT = New System.Windows.Forms.TextBox()
        Me.startXT = New System.Windows.Forms.TextBox()
        Me.Ejecutar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtInput4
        '
        Me.txtInput4.Location = New System.Drawing.Point(26, 214)
        Me.txtInput4.Name = "txtInput4"
        Me.txtInput4.Size = New System.Drawing.Size(152, 20)
        Me.txtInput4.TabIndex = 19
        Me.txtInput4.Text = "Beneficiario"
        '
        'txtInput31
        '
        Me.txtInput31.Location = New System.Drawing.Point(26, 307)
        Me.txtInput31.Name = "txtInput31"
        Me.txtInput31.Size = New System.Drawing.Size(152, 20)
        Me.txtInput31.TabIndex = 18
        Me.txtInput31.Text = "Texto 2"
        '
        'txtInput23
        '
        Me.txtInput23.Location = New System.Drawing.Point(26, 168)
        Me.txtInput23.Name = "txtInput23"
        Me.txtInput23.Size = New System.Drawing.Size(37, 20)
        Me.txtInput23.TabIndex = 17
        Me.txtInput23.Text = "Año"
        '
        'txtInput22
        '
        Me.txtInput22.Location = New System.Drawing.Point(26, 125)
        Me.txtInput22.Name = "txtInput22"
        Me.txtInput22.Size = New System.Drawing.Size(37, 20)
        Me.txtInput22.TabIndex = 16
        Me.txtInput22.Text = "Mes"
        '
        'txtInput21
        '
        Me.txtInput21.Location = New System.Drawing.Point(26, 86)
        Me.txtInput21.Name = "txtInput21"
        Me.txtInput21.Size = New System.Drawing.Size(37, 20)
        Me.txtInput21.TabIndex = 15
        Me.txtInput21.Text = "Dia"
        '
        'txtInput3
        '
        Me.txtInput3.Location = New System.Drawing.Point(26, 260)
        Me.txtInput3.Name = "txtInput3"
        Me.txtInput3.Size = New System.Drawing.Size(152, 20)
        Me.txtInput3.TabIndex = 14
        Me.txtInput3.Text = "Texto 1"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(26, 51)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(152, 20)
        Me.txtInput.TabIndex = 12
        Me.txtInput.Text = "Monto del Cheque"
        '
        'CantCheques
        '
        Me.CantCheques.Location = New System.Drawing.Point(242, 360)
        Me.CantCheques.Name = "CantCheques"
        Me.CantCheques.Size = New System.Drawing.Size(62, 20)
        Me.CantCheques.TabIndex = 43
        Me.CantCheques.Text = "4"
        '
        'AddRecordIni
        '
        Me.AddRecordIni.Location = New System.Drawing.Point(103, 414)
        Me.AddRecordIni.Name = "AddRecordIni"
        Me.AddRecordIni.Size = New System.Drawing.Size(75, 23)
        Me.AddRecordIni.TabIndex = 41
        Me.AddRecordIni.Text = "Add Record"
        Me.AddRecordIni.UseVisualStyleBackColor = True
        '
        'startY6T
        '
        Me.startY6T.Location = New System.Drawing.Point(310, 307)
        Me.startY6T.Name = "startY6T"
        Me.startY6T.Size = New System.Drawing.Size(62, 20)
        Me.startY6T.TabIndex = 40
        '
        'startX6T
        '
        Me.startX6T.Location = New System.Drawing.Point(242, 307)
        Me.startX6T.Name = "startX6T"
        Me.startX6T.Size = New System.Drawing.Size(62, 20)
        Me.startX6T.TabIndex = 39
        '
        'startY5T
        '
        Me.startY5T.Location = New System.Drawing.Point(310, 260)
        Me.startY5T.Name = "startY5T"
        Me.startY5T.Size = New System.Drawing.Size(62, 20)
        Me.startY5T.TabIndex = 38
        '
        'startX5T
        '
        Me.startX5T.Location = New System.Drawing.Point(242, 260)
        Me.startX5T.Name = "startX5T"
        Me.startX5T.Size = New System.Drawing.Size(62, 20)
        Me.startX5T.TabIndex = 37
        '
        'startY7T
        '
        Me.startY7T.Location = New System.Drawing.Point(310, 214)
        Me.startY7T.Name = "startY7T"
        Me.startY7T.Size = New System.Drawing.Size(62, 20)
        Me.startY7T.TabIndex = 36
        '
        'startX7T
        '
        Me.startX7T.Location = New System.Drawing.Point(242, 214)
        Me.startX7T.Name = "startX7T"
        Me.startX7T.Size = New System.Drawing.Size(62, 20)
        Me.startX7T.TabIndex = 35
        '
        'startY4T
        '
        Me.startY4T.Location = New System.Drawing.Point(310, 168)
        Me.startY4T.Name = "startY4T"
        Me.startY4T.Size = New System.Drawing.Size(62, 20)
        Me.startY4T.TabIndex = 34
        '
        'startX4T
        '
        Me.startX4T.Location = New System.Drawing.Point(242, 168)
        Me.startX4T.Name = "startX4T"
        Me.startX4T.Size = New System.Drawing.Size(62, 20)
        Me.startX4T.TabIndex = 33
        '
        'startY3T
        '
        Me.startY3T.Location = New System.Drawing.Point(310, 125)
        Me.startY3T.Name = "startY3T"
        Me.startY3T.Size = New System.Drawing.Size(62, 20)
        Me.startY3T.TabIndex = 32
        '
        'startX3T
        '
        Me.startX3T.Location = New System.Drawing.Point(242, 125)
        Me.startX3T.Name = "startX3T"
        Me.startX3T.Size = New System.Drawing.Size(62, 20)
        Me.startX3T.TabIndex = 31
        '
        'startY2T
        '
        Me.startY2T.Location = New System.Drawing.Point(310, 86)
        Me.startY2T.Name = "startY2T"
        Me.startY2T.Size = New System.Drawing.Size(62, 20)
        Me.startY2T.TabIndex = 30
        '
        'startX2T
        '
        Me.startX2T.Location = New System.Drawing.Point(242, 86)
        Me.startX2T.Name = "startX2T"
        Me.startX2T.Size = New System.Drawing.Size(62, 20)
        Me.startX2T.TabIndex = 29
        '
        'startYT
        '
        Me.startYT.Location = New System.Drawing.Point(310, 51)
        Me.startYT.Name = "startYT"
        Me.startYT.Size = New System.Drawing.Size(62, 20)
        Me.startYT.TabIndex = 28
        '
        'startXT
        '
        Me.startXT.Location = New System.Drawing.Point(242, 51)
        Me.startXT.Name = "startXT"
        Me.startXT.Size = New System.Drawing.Size(62, 20)
        Me.startXT.TabIndex = 27
        '
        'Ejecutar
        '
        Me.Ejecutar.Location = New System.Drawing.Point(242, 414)
        Me.Ejecutar.Name = "Ejecutar"
        Me.Ejecutar.Size = New System.Drawing.Size(75, 23)
        Me.Ejecutar.TabIndex = 44
        Me.Ejecutar.Text = "Ejecutar"
        Me.Ejecutar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(267, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "X"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(328, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Y"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape2, Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(408, 452)
        Me.ShapeContainer1.TabIndex = 47
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape2
        '
        Me.RectangleShape2.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.RectangleShape2.Location = New System.Drawing.Point(12, 351)
        Me.RectangleShape2.Name = "RectangleShape2"
        Me.RectangleShape2.Size = New System.Drawing.Size(382, 34)
        '
        'RectangleShape1
        '
        Me.RectangleShape1.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.RectangleShape1.Location = New System.Drawing.Point(11, 8)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(380, 336)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 363)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 13)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Cantidad de cheques por hoja"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 452)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Ejecutar)
        Me.Controls.Add(Me.CantCheques)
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
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Name = "Form1"
        Me.Text = "Configuraciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInput4 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput31 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput23 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput22 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput21 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput3 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents CantCheques As System.Windows.Forms.TextBox
    Friend WithEvents AddRecordIni As System.Windows.Forms.Button
    Friend WithEvents startY6T As System.Windows.Forms.TextBox
    Friend WithEvents startX6T As System.Windows.Forms.TextBox
    Friend WithEvents startY5T As System.Windows.Forms.TextBox
    Friend WithEvents startX5T As System.Windows.Forms.TextBox
    Friend WithEvents startY7T As System.Windows.Forms.TextBox
    Friend WithEvents startX7T As System.Windows.Forms.TextBox
    Friend WithEvents startY4T As System.Windows.Forms.TextBox
    Friend WithEvents startX4T As System.Windows.Forms.TextBox
    Friend WithEvents startY3T As System.Windows.Forms.TextBox
    Friend WithEvents startX3T As System.Windows.Forms.TextBox
    Friend WithEvents startY2T As System.Windows.Forms.TextBox
    Friend WithEvents startX2T As System.Windows.Forms.TextBox
    Friend WithEvents startYT As System.Windows.Forms.TextBox
    Friend WithEvents startXT As System.Windows.Forms.TextBox
    Friend WithEvents Ejecutar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
