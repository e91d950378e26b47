' Reads weights from a serial scale and shows them on this form, using one of five frame formats
' picked with radio buttons. The user picks a port and opens it at 9600 baud, 8 data bits, after
' choosing a protocol. Pedir_Peso sends that protocol's request byte(s), either from Button3 or on
' each Timer1 tick while CheckBox1 is checked. SerialPort1_DataReceived parses the reply and
' writes the weight, the raw frame and the stability colour to the controls. The Dato_Recibido and
' buffer fields carry received text between reads.
Imports System.IO.Ports
Public Class Form1
    Dim Dato_Recibido As String
    ''' <summary>
    ''' Holds protocol 0 text across DataReceived events until a frame starting with ChrW(2) and
    ''' containing ChrW(3) has arrived.
    ''' </summary>
    Dim buffer As String = ""

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each sp As String In My.Computer.Ports.SerialPortNames
            ComboBox1.Items.Add(sp)
        Next
        'Desbloquear Multithreading
        Control.CheckForIllegalCrossThreadCalls = False
        ' Index 0 selects three decimals and index 1 selects one decimal for protocol 0. The
        ' selector stays hidden until Radio_protocolo0 is chosen.
        ComboBox_decimales.SelectedIndex = 0
        ComboBox_decimales.Visible = False
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SerialPort1.Close()
    End Sub

    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedValueChanged
        Button1.Enabled = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty selection is rejected before any port settings are touched.
        If ComboBox1.SelectedItem = "" Then
            MsgBox("Seleccione un puerto primero")
        Else
            Dim Protocolo As Boolean = False
            If Radio_protocolo0.Checked Then
                Protocolo = True
            ElseIf Radio_protocolo1.Checked Then
                Protocolo = True
            ElseIf Radio_protocolo2.Checked Then
                Protocolo = True
            ElseIf Radio_protocolo3.Checked Then
                Protocolo = True
            ElseIf Radio_protocolo4.Checked Then
                Protocolo = True
            Else
                ' MsgBox returns MsgBoxResult.Ok (1), which converts to True, so opening stops
                ' whenever no protocol is checked.
                If MsgBox("Seleccione el protocolo") Then
                    Exit Sub
                End If
            End If

            ' If the port is already open, only the buttons are reset and stale input is
            ' discarded. The settings are not reapplied.
            If SerialPort1.IsOpen Then
                MsgBox("El puerto ya esta abierto")
                Button1.Enabled = False
                Button2.Enabled = True
                CheckBox1.Enabled = True
                ComboBox_decimales.Enabled = True
                SerialPort1.DiscardInBuffer()
                Exit Sub
            End If
            SerialPort1.PortName = ComboBox1.SelectedItem
            SerialPort1.BaudRate = 9600
            SerialPort1.DataBits = 8
            ' Open throws on a missing or busy port. The message is shown and the buttons stay as
            ' they were.
            Try
                SerialPort1.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            Button1.Enabled = False
            Button2.Enabled = True
            Button3.Enabled = True
            CheckBox1.Enabled = True
            ComboBox_decimales.Enabled = False
            ' Bytes that arrived before the port was opened are dropped so the first parse starts
            ' on fresh data.
            SerialPort1.DiscardInBuffer()
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Closing also unchecks CheckBox1 and stops Timer1 so Pedir_Peso is not called on a closed
        ' port.
        If SerialPort1.IsOpen = True Then
            SerialPort1.DiscardInBuffer()
            SerialPort1.Close()
            Button1.Enabled = True
            Button2.Enabled = False
            Button3.Enabled = False
            CheckBox1.Enabled = False
            CheckBox1.Checked = False
            Timer1.Enabled = False
            ComboBox_decimales.Enabled = True
        Else
            MsgBox("El puerto ya esta Cerrado")
            Button1.Enabled = True
            Button2.Enabled = False
            Button3.Enabled = False
            CheckBox1.Enabled = False
            CheckBox1.Checked = False
            Timer1.Enabled = False
            ComboBox_decimales.Enabled = False
        End If
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Pedir_Peso()
    End Sub
    Private Sub SerialPort1_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim Estable As Color = Color.Green
        Dim Inestable As Color = Color.Yellow
        Dim Invalido As Color = Color.Red
        Try
            ' Everything already waiting is read first. The later BytesToRead checks for protocols
            ' 1 to 4 therefore count only bytes that arrived after this read.
            Dato_Recibido = SerialPort1.ReadExisting

            ' For every protocol except 0, more than 9 pending bytes are treated as a backlog and
            ' thrown away.
            If SerialPort1.BytesToRead > 9 And Radio_protocolo0.Checked = False Then
                SerialPort1.DiscardInBuffer()
            End If
            'PROTOCOLO SEGUN BOMBA
            'AAXX.XX Kg
            'AA:Indicador de estabilidad: i= Inestable, E= Estable
            'XX.XX: peso
            TextBox_log.AppendText(Dato_Recibido + vbCrLf)
            If Radio_protocolo0.Checked Then buffer += Dato_Recibido

            If Radio_protocolo0.Checked = True And buffer.Length > 2 Then
                ' A frame must begin at position 0. Anything else falls to the Else branch, which
                ' shows the text and clears buffer so the next frame starts clean.
                Dim Index_inicial As Integer = buffer.IndexOf(ChrW(2))
                If (Index_inicial = 0) Then
                    Dim Index_final As Integer = buffer.IndexOf(ChrW(3), Index_inicial)
                    If Index_inicial <> -1 AndAlso Index_final <> -1 Then
                        'Checar si fueron 3 decimales o 1 decimal
                        If ComboBox_decimales.SelectedIndex = 0 Then
                            ' Mid is 1-based, so this takes the 7 characters after STX. For
                            ' example "0012345" gives Val 12345, then 12.345, shown as "012.345
                            ' Kg".
                            Text_Recibido.Text = Format(Val(Mid(buffer, 2, 7)) / 1000, "#000.000") & "   Kg"
                        End If
                        If ComboBox_decimales.SelectedIndex = 1 Then
                            ' With one decimal, "0000123" gives 123 / 10 = 12.3, shown as "12.3
                            ' Kg".
                            Text_Recibido.Text = Format(Val(Mid(buffer, 2, 7)) / 10, "#0.0") & "   Kg"
                        End If

                        Dato_crudo.Text = buffer
                        TextBox_log.AppendText("--> " + buffer + vbCrLf)
                        buffer = ""
                    End If
                Else
                    Dato_crudo.Text = buffer
                    buffer = ""
                End If
            End If

            If Radio_protocolo1.Checked = True Then
                ' Parsing waits for exactly 8 pending bytes. Characters 0-2 and 3-5 must be
                ' digits, and character 6 is the stability flag.
                If SerialPort1.BytesToRead = 8 Then
                    Dato_Recibido = SerialPort1.ReadExisting
                    Dato_crudo.Text = Dato_Recibido
                    If Not IsNumeric(Dato_Recibido.Substring(0, 3)) Or Not IsNumeric(Dato_Recibido.Substring(3, 3)) Then
                        SerialPort1.DiscardInBuffer()
                        Exit Sub
                    End If
                    ' Val reads the leading digits. For example "012345i" gives 12345 / 1000 =
                    ' 12.345, formatted "12.345   Kg".
                    Text_Recibido.Text = Format(Val(Dato_Recibido) / 1000, "#00.000") & "   Kg"
                    ' An 'i' paints the box yellow and an 'e' paints it green. Any other flag
                    ' leaves the previous colour and label.
                    If Dato_Recibido.Substring(6, 1) = "i" Then
                        Text_Recibido.BackColor = Inestable
                        Label1.Text = "Peso Inestable"
                    End If
                    If Dato_Recibido.Substring(6, 1) = "e" Then
                        Text_Recibido.BackColor = Estable
                        Label1.Text = "Peso Estable"
                    End If
                End If
            End If

            If Radio_protocolo2.Checked = True Then
                ' Uses the same layout with one digit fewer: digits at 0-1 and 2-4, and the flag
                ' at 5. For example "12345i" gives 12.345 Kg.
                If SerialPort1.BytesToRead = 7 Then
                    Dato_Recibido = SerialPort1.ReadExisting
                    Dato_crudo.Text = Dato_Recibido
                    If Not IsNumeric(Dato_Recibido.Substring(0, 2)) Or Not IsNumeric(Dato_Recibido.Substring(2, 3)) Then
                        SerialPort1.DiscardInBuffer()
                        Exit Sub
                    End If
                    Text_Recibido.Text = Format(Val(Dato_Recibido) / 1000, "#00.000") & "   Kg"
                    If Dato_Recibido.Substring(5, 1) = "i" Then
                        Text_Recibido.BackColor = Inestable
                        Label1.Text = "Peso Inestable"
                    End If
                    If Dato_Recibido.Substring(5, 1) = "e" Then
                        Text_Recibido.BackColor = Estable
                        Label1.Text = "Peso Estable"
                    End If
                End If
            End If

            'PROTOCOLO PARA EL PUERTO 3
            'PROTOCOLO
            'ENTRADA
            'P<CR><LF>
            'PARA P
            'RESPUESTA
            'ASCII [STX] < 12 kg > [CR] [EOT]
            'XX.XXX kg = CR en los datos recibidos (CR). Es decir < 12.345 kg>
            If Radio_protocolo3.Checked = True Then
                ' Character 0 is skipped. Characters 1-3 and 5-7 must be digits, with the
                ' separator at 4, as in "012.345" giving 12.345 Kg.
                If SerialPort1.BytesToRead = 8 Then
                    Dato_Recibido = SerialPort1.ReadExisting
                    Dato_crudo.Text = Dato_Recibido.Substring(1, 7) & "CR"
                    If Not IsNumeric(Dato_Recibido.Substring(1, 3)) Or Not IsNumeric(Dato_Recibido.Substring(5, 3)) Then
                        SerialPort1.DiscardInBuffer()
                        Exit Sub
                    End If
                    ' The value already carries its decimal point, so it is not divided. This
                    ' protocol has no stability flag, so the box is always green and the label is
                    ' empty.
                    Text_Recibido.Text = Format(Val(Dato_Recibido.Substring(1, 7)), "#00.000") & "   Kg"
                    Text_Recibido.BackColor = Estable
                    Label1.Text = ""
                End If
            End If

            'PROTOCOLO PARA EL PUERTO 4
            'PROTOCOLO
            'ENTRADA
            'W<CR><LF>
            'PARA W
            'RESPUESTA
            'ASCII [STX] < X X X X X X > [CR] [EOT]
            'XXXXX = CR en los datos recibidos (CR). Es decir < 012225>

            If Radio_protocolo4.Checked = True Then
                ' A reply may come as 7 or 8 pending bytes. In both cases the six characters after
                ' position 0 must be numeric.
                If SerialPort1.BytesToRead = 7 Then
                    Dato_Recibido = SerialPort1.ReadExisting
                    Dato_crudo.Text = "STX" & Dato_Recibido.Substring(1, 5)
                    If Not IsNumeric(Dato_Recibido.Substring(1, 6)) Then
                        SerialPort1.DiscardInBuffer()
                        Exit Sub
                    End If
                    ' The string is converted implicitly to a number before dividing. For example
                    ' "012225" / 1000 = 12.225, shown as "12.225   Kg".
                    Text_Recibido.Text = Format(Dato_Recibido.Substring(1, 6) / 1000, "#00.000") & "   Kg"
                    Text_Recibido.BackColor = Estable
                    Label1.Text = ""
                End If
                If SerialPort1.BytesToRead = 8 Then
                    Dato_Recibido = SerialPort1.ReadExisting
                    Dato_crudo.Text = "STX" & Dato_Recibido.Substring(1, 6)
                    If Not IsNumeric(Dato_Recibido.Substring(1, 6)) Then
                        SerialPort1.DiscardInBuffer()
                        Exit Sub
                    End If
                    Text_Recibido.Text = Format(Dato_Recibido.Substring(1, 6) / 1000, "#00.000") & "   Kg"
                    Text_Recibido.BackColor = Estable
                    Label1.Text = ""
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each protocol's request is a fixed command: ChrW(5), two ChrW(7), one ChrW(7), "P" or "W".
    ''' The reply comes back through DataReceived, not from this method.
    ''' </summary>
    Sub Pedir_Peso()
        Dim Peso_Cheque As String = ""
        If Radio_protocolo0.Checked Then
            Peso_Cheque = ChrW(5)
        End If
        If Radio_protocolo1.Checked Then
            Peso_Cheque = ChrW(7) + ChrW(7)
        End If
        If Radio_protocolo2.Checked Then
            Peso_Cheque = ChrW(7)
        End If
        If Radio_protocolo3.Checked Then
            Peso_Cheque = "P"
        End If
        If Radio_protocolo4.Checked Then
            Peso_Cheque = "W"
        End If
        Try
            ' Write throws when the port is closed. The message is shown and nothing is retried.
            SerialPort1.Write(Peso_Cheque)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            ' While Timer1 is enabled, each tick sends a new request, so weights are polled at the
            ' timer's interval.
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Pedir_Peso()
    End Sub

    Private Sub Radio_protocolo0_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_protocolo0.CheckedChanged
        ' Protocol 0 has no stability flag, so Label1 is hidden and the decimals selector is shown
        ' instead.
        Label1.Visible = False
        ComboBox_decimales.Visible = True
    End Sub

    Private Sub Radio_protocolo1_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_protocolo1.CheckedChanged
        ' Protocols 1 to 4 show Label1 and hide the decimals selector, which only affects protocol
        ' 0 parsing.
        Label1.Visible = True
        ComboBox_decimales.Visible = False
    End Sub

    Private Sub Radio_protocolo2_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_protocolo2.CheckedChanged
        Label1.Visible = True
        ComboBox_decimales.Visible = False
    End Sub

    Private Sub Radio_protocolo3_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_protocolo3.CheckedChanged
        Label1.Visible = True
        ComboBox_decimales.Visible = False
    End Sub

    Private Sub Radio_protocolo4_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_protocolo4.CheckedChanged
        Label1.Visible = True
        ComboBox_decimales.Visible = False
    End Sub

End Class
