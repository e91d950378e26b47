<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text_Recibido = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Radio_protocolo1 = New System.Windows.Forms.RadioButton()
        Me.Radio_protocolo2 = New System.Windows.Forms.RadioButton()
        Me.Dato_crudo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Radio_protocolo3 = New System.Windows.Forms.RadioButton()
        Me.Radio_protocolo4 = New System.Windows.Forms.RadioButton()
        Me.Radio_protocolo0 = New System.Windows.Forms.RadioButton()
        Me.TextBox_log = New System.Windows.Forms.TextBox()
        Me.ComboBox_decimales = New System.Windows.Forms.ComboBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(18, 352)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(183, 24)
        Me.ComboBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(824, 263)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(183, 32)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Abrir Puerto"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(824, 303)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(184, 32)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Cerrar Puerto"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(825, 224)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(183, 32)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Pedir Peso Manualmente"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 332)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Puerto Com"
        '
        'Text_Recibido
        '
        Me.Text_Recibido.AutoSize = True
        Me.Text_Recibido.BackColor = System.Drawing.SystemColors.Control
        Me.Text_Recibido.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text_Recibido.Location = New System.Drawing.Point(63, 114)
        Me.Text_Recibido.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Text_Recibido.Name = "Text_Recibido"
        Me.Text_Recibido.Size = New System.Drawing.Size(332, 91)
        Me.Text_Recibido.TabIndex = 11
        Me.Text_Recibido.Text = "000,000"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(824, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(183, 57)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(465, 303)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(166, 20)
        Me.CheckBox1.TabIndex = 15
        Me.CheckBox1.Text = "Pedir Peso Automático"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(34, 220)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 91)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "......."
        '
        'Radio_protocolo1
        '
        Me.Radio_protocolo1.AutoSize = True
        Me.Radio_protocolo1.Location = New System.Drawing.Point(244, 279)
        Me.Radio_protocolo1.Margin = New System.Windows.Forms.Padding(4)
        Me.Radio_protocolo1.Name = "Radio_protocolo1"
        Me.Radio_protocolo1.Size = New System.Drawing.Size(135, 20)
        Me.Radio_protocolo1.TabIndex = 17
        Me.Radio_protocolo1.TabStop = True
        Me.Radio_protocolo1.Text = "Protocolo 1 (0707)"
        Me.Radio_protocolo1.UseVisualStyleBackColor = True
        '
        'Radio_protocolo2
        '
        Me.Radio_protocolo2.AutoSize = True
        Me.Radio_protocolo2.Location = New System.Drawing.Point(244, 308)
        Me.Radio_protocolo2.Margin = New System.Windows.Forms.Padding(4)
        Me.Radio_protocolo2.Name = "Radio_protocolo2"
        Me.Radio_protocolo2.Size = New System.Drawing.Size(121, 20)
        Me.Radio_protocolo2.TabIndex = 18
        Me.Radio_protocolo2.TabStop = True
        Me.Radio_protocolo2.Text = "Protocolo 2 (07)"
        Me.Radio_protocolo2.UseVisualStyleBackColor = True
        '
        'Dato_crudo
        '
        Me.Dato_crudo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dato_crudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dato_crudo.Location = New System.Drawing.Point(196, 30)
        Me.Dato_crudo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Dato_crudo.Name = "Dato_crudo"
        Me.Dato_crudo.Size = New System.Drawing.Size(326, 69)
        Me.Dato_crudo.TabIndex = 19
        Me.Dato_crudo.Text = "............."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(45, 39)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 25)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Dato recibido"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(52, 64)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 25)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "por el puerto"
        '
        'Radio_protocolo3
        '
        Me.Radio_protocolo3.AutoSize = True
        Me.Radio_protocolo3.Location = New System.Drawing.Point(244, 336)
        Me.Radio_protocolo3.Margin = New System.Windows.Forms.Padding(4)
        Me.Radio_protocolo3.Name = "Radio_protocolo3"
        Me.Radio_protocolo3.Size = New System.Drawing.Size(116, 20)
        Me.Radio_protocolo3.TabIndex = 22
        Me.Radio_protocolo3.TabStop = True
        Me.Radio_protocolo3.Text = "Protocolo 3 (P)"
        Me.Radio_protocolo3.UseVisualStyleBackColor = True
        '
        'Radio_protocolo4
        '
        Me.Radio_protocolo4.AutoSize = True
        Me.Radio_protocolo4.Location = New System.Drawing.Point(244, 364)
        Me.Radio_protocolo4.Margin = New System.Windows.Forms.Padding(4)
        Me.Radio_protocolo4.Name = "Radio_protocolo4"
        Me.Radio_protocolo4.Size = New System.Drawing.Size(120, 20)
        Me.Radio_protocolo4.TabIndex = 23
        Me.Radio_protocolo4.TabStop = True
        Me.Radio_protocolo4.Text = "Protocolo 4 (W)"
        Me.Radio_protocolo4.UseVisualStyleBackColor = True
        '
        'Radio_protocolo0
        '
        Me.Radio_protocolo0.AutoSize = True
        Me.Radio_protocolo0.Location = New System.Drawing.Point(244, 252)
        Me.Radio_protocolo0.Margin = New System.Windows.Forms.Padding(4)
        Me.Radio_protocolo0.Name = "Radio_protocolo0"
        Me.Radio_protocolo0.Size = New System.Drawing.Size(121, 20)
        Me.Radio_protocolo0.TabIndex = 24
        Me.Radio_protocolo0.TabStop = True
        Me.Radio_protocolo0.Text = "Protocolo 0 (05)"
        Me.Radio_protocolo0.UseVisualStyleBackColor = True
        '
        'TextBox_log
        '
        Me.TextBox_log.Location = New System.Drawing.Point(1053, 15)
        Me.TextBox_log.Multiline = True
        Me.TextBox_log.Name = "TextBox_log"
        Me.TextBox_log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_log.Size = New System.Drawing.Size(273, 361)
        Me.TextBox_log.TabIndex = 25
        '
        'ComboBox_decimales
        '
        Me.ComboBox_decimales.FormattingEnabled = True
        Me.ComboBox_decimales.Items.AddRange(New Object() {"3 decimales (000,000)", "1 decimal (000,0)"})
        Me.ComboBox_decimales.Location = New System.Drawing.Point(465, 251)
        Me.ComboBox_decimales.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox_decimales.Name = "ComboBox_decimales"
        Me.ComboBox_decimales.Size = New System.Drawing.Size(183, 24)
        Me.ComboBox_decimales.TabIndex = 26
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1338, 395)
        Me.Controls.Add(Me.ComboBox_decimales)
        Me.Controls.Add(Me.TextBox_log)
        Me.Controls.Add(Me.Radio_protocolo0)
        Me.Controls.Add(Me.Radio_protocolo4)
        Me.Controls.Add(Me.Radio_protocolo3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Dato_crudo)
        Me.Controls.Add(Me.Radio_protocolo2)
        Me.Controls.Add(Me.Radio_protocolo1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Text_Recibido)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.Text = "Prueba Protocolo Balanza Cyvotix"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents SerialPort1 As IO.Ports.SerialPort
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Text_Recibido As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label1 As Label
    Friend WithEvents Radio_protocolo1 As RadioButton
    Friend WithEvents Radio_protocolo2 As RadioButton
    Friend WithEvents Dato_crudo As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Radio_protocolo3 As RadioButton
    Friend WithEvents Radio_protocolo4 As RadioButton
    Friend WithEvents Radio_protocolo0 As RadioButton
    Friend WithEvents TextBox_log As TextBox
    Friend WithEvents ComboBox_decimales As ComboBox
End Class
