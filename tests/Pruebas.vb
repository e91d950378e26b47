Imports Prueba_Protocolo_Cyvotix
Imports Lanzador.Lanzador

''' <summary>One test a job of Form1 (shared/jobs.md), then the rules and error paths they rest on.</summary>
Public Class Pruebas
    Implements IClassFixture(Of Linea)
    ''' <summary>
    ''' STX opens every reply these tests send, and ETX closes protocol 0 frames: STX, seven digits,
    ''' ETX.
    ''' </summary>
    Const STX As Char = ChrW(2)
    Const ETX As Char = ChrW(3)

    <Fact>
    Sub Inicio_lista_los_puertos_serie()
        ' With no protocol given, Con_Form1 opens nothing, so this sees the form as it first
        ' shows.
        Con_Form1(Sub(f)
                      ' Assert.Equal compares the two sequences element by element, so the combo
                      ' must hold exactly GetPortNames' list, in its order.
                      Assert.Equal(SerialPort.GetPortNames(), f.ComboBox1.Items.Cast(Of String)())
                      ' Every test that opens the port selects Puerto_Prueba in this combo, so the
                      ' socat link must be listed.
                      Assert.Contains(Puerto_Prueba, f.ComboBox1.Items.Cast(Of String)())
                      Assert.False(f.ComboBox_decimales.Visible)
                      Assert.Equal(0, f.ComboBox_decimales.SelectedIndex)
                  End Sub)
    End Sub

    <Fact>
    Sub Protocolo_0_muestra_los_decimales_y_los_demas_la_estabilidad()
        Con_Form1(Sub(f)
                      ' Each turn goes back to protocol 0 first, so each of protocols 1 to 4 is
                      ' checked as a switch away from 0 and back.
                      For Protocolo As Integer = 1 To 4
                          f.Radio_protocolo0.Checked = True
                          Assert.True(f.ComboBox_decimales.Visible)
                          Assert.False(f.Label1.Visible)
                          Radio(f, Protocolo).Checked = True
                          Assert.False(f.ComboBox_decimales.Visible)
                          Assert.True(f.Label1.Visible)
                      Next
                  End Sub)
    End Sub

    <Fact>
    Sub Abrir_Puerto_abre_el_puerto_elegido()
        Con_Form1(Sub(f)
                      ' Con_Form1 has already clicked "Abrir Puerto" with protocol 0 and asserted
                      ' the port open; these pin the settings it opened with.
                      Assert.Equal(Puerto_Prueba, f.SerialPort1.PortName)
                      Assert.Equal(9600, f.SerialPort1.BaudRate)
                      Assert.Equal(8, f.SerialPort1.DataBits)
                      Assert.False(f.Button1.Enabled)
                      ' And, not AndAlso: all three are evaluated, and any one disabled fails.
                      Assert.True(f.Button2.Enabled And f.Button3.Enabled And f.CheckBox1.Enabled)
                      Assert.False(f.ComboBox_decimales.Enabled)
                  End Sub, 0)
    End Sub

    <Fact>
    Sub Abrir_Puerto_sin_puerto_o_sin_protocolo_no_abre()
        Con_Form1(Sub(f)
                      f.ComboBox1.SelectedItem = Puerto_Prueba
                      ' Port chosen but no protocol: exactly one box, with this text, and the port
                      ' stays closed.
                      Assert.Equal({"Seleccione el protocolo"}, Mensajes(Sub() f.Button1.PerformClick()))
                      Assert.False(f.SerialPort1.IsOpen)
                      f.Radio_protocolo0.Checked = True
                      f.ComboBox1.SelectedIndex = -1
                      ' Now the reverse, a protocol but no port selected, gets its own message.
                      Assert.Equal({"Seleccione un puerto primero"}, Mensajes(Sub() f.Button1.PerformClick()))
                      Assert.False(f.SerialPort1.IsOpen)
                      ' A port listed but unplugged since: its error is shown.
                      f.ComboBox1.SelectedIndex = f.ComboBox1.Items.Add("/dev/ttyUSB_ausente")
                      ' Only the count is checked: the text is the open error's own, so it is not
                      ' pinned.
                      Assert.Single(Mensajes(Sub() f.Button1.PerformClick()))
                      Assert.False(f.SerialPort1.IsOpen)
                      Assert.True(f.Button1.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Abrir_Puerto_con_el_puerto_abierto_lo_deja_abierto()
        Con_Form1(Sub(f)
                      ' Another port picked enables "Abrir Puerto" again.
                      Dim Otro As Integer = (f.ComboBox1.SelectedIndex + 1) Mod f.ComboBox1.Items.Count
                      ' Going through -1 makes the selection change even when Otro equals the
                      ' current index.
                      f.ComboBox1.SelectedIndex = -1
                      f.ComboBox1.SelectedIndex = Otro
                      Assert.Equal({"El puerto ya esta abierto"}, Mensajes(Sub() f.Button1.PerformClick()))
                      Assert.True(f.SerialPort1.IsOpen)
                      Assert.Equal(Puerto_Prueba, f.SerialPort1.PortName)
                  End Sub, 0)
    End Sub

    <Fact>
    Sub Cerrar_Puerto_cierra_y_restablece_los_botones()
        Con_Form1(Sub(f)
                      ' Checked first, so the assertions below can see that closing unchecks it
                      ' and stops Timer1.
                      f.CheckBox1.Checked = True
                      f.Button2.PerformClick()
                      Assert.False(f.SerialPort1.IsOpen)
                      Assert.True(f.Button1.Enabled And f.ComboBox_decimales.Enabled)
                      ' Or joins them: any one still true fails.
                      Assert.False(f.Button2.Enabled Or f.Button3.Enabled Or f.CheckBox1.Enabled Or f.CheckBox1.Checked Or f.Timer1.Enabled)
                  End Sub, 0)
        ' The port lost while "Cerrar Puerto" is enabled.
        Con_Form1(Sub(f)
                      ' Closed behind the form's back, so "Cerrar Puerto" is still enabled when
                      ' clicked.
                      f.SerialPort1.Close()
                      Assert.Equal({"El puerto ya esta Cerrado"}, Mensajes(Sub() f.Button2.PerformClick()))
                      Assert.True(f.Button1.Enabled)
                      Assert.False(f.Button2.Enabled Or f.Button3.Enabled Or f.ComboBox_decimales.Enabled)
                  End Sub, 0)
        ' Closing the window closes the port.
        Con_Form1(Sub(f)
                      ' Con_Form1's Finally skips its own Close once the form is disposed.
                      f.Close()
                      Assert.False(f.SerialPort1.IsOpen)
                  End Sub, 0)
    End Sub

    <Fact>
    Sub Pedir_Peso_envia_la_peticion_de_cada_protocolo()
        ' Indexed by protocol: protocol 1 sends the pair 7 7, which the Balanza stub answers as
        ' one request.
        Dim Peticiones As String() = {ChrW(5), ChrW(7) & ChrW(7), ChrW(7), "P", "W"}
        Con_Form1(Sub(f)
                      For Protocolo As Integer = 0 To 4
                          Radio(f, Protocolo).Checked = True
                          f.Button3.PerformClick()
                          ' Pedido waits up to 3 s for a first byte, then 20 ms more, so the
                          ' two-byte request arrives whole.
                          Assert.Equal(Peticiones(Protocolo), Pedido())
                      Next
                  End Sub, 0)
    End Sub

    <Fact>
    Sub Pedir_Peso_Automatico_pide_cada_100_ms_hasta_desmarcarlo()
        Con_Form1(Sub(f)
                      f.CheckBox1.Checked = True
                      ' Pasar pumps events, so the timer keeps sending; at one byte per 100 ms,
                      ' 650 ms gives about 6, and 4 to 8 allows for timer drift.
                      Pasar(650)
                      Assert.InRange(Pedido().Length, 4, 8)
                      f.CheckBox1.Checked = False
                      Pasar(300)
                      ' Three more intervals of events must bring no request at all.
                      Assert.Equal(0, Lejos.BytesToRead)
                  End Sub, 4)
    End Sub

    <Fact>
    Sub Protocolo_0_une_la_trama_y_la_muestra_con_3_o_1_decimales()
        Con_Form1(Sub(f)
                      ' Half a frame: the display is expected to keep its first value until ETX
                      ' arrives.
                      Llega(f, STX & "1012")
                      Assert.Equal("000,000", f.Text_Recibido.Text)
                      Llega(f, "345" & ETX)
                      ' The seven digits 1012345 with 3 decimals give 1012.345.
                      Assert.Equal("1012.345   Kg", f.Text_Recibido.Text)
                      Assert.Equal(STX & "1012345" & ETX, f.Dato_crudo.Text)
                      Assert.Contains("--> " & STX & "1012345" & ETX, f.TextBox_log.Text)
                      f.ComboBox_decimales.SelectedIndex = 1
                      Llega(f, STX & "1234567" & ETX)
                      ' Decimals index 1 shows one decimal: 1234567 gives 123456.7.
                      Assert.Equal("123456.7   Kg", f.Text_Recibido.Text)
                  End Sub, 0)
    End Sub

    <Fact>
    Sub Protocolo_1_muestra_peso_y_estabilidad()
        Con_Form1(Sub(f)
                      ' The six digits 012345 are thousandths, shown as 12.345; the letter i is
                      ' expected to give yellow and "Peso Inestable".
                      Llega_Respuesta(f, "012345i" & vbCr)
                      Assert.Equal("12.345   Kg", f.Text_Recibido.Text)
                      Assert.Equal(Color.Yellow, f.Text_Recibido.BackColor)
                      Assert.Equal("Peso Inestable", f.Label1.Text)
                      Assert.Contains(CStr(STX), f.TextBox_log.Text)
                      Llega_Respuesta(f, "012345e" & vbCr)
                      Assert.Equal(Color.Green, f.Text_Recibido.BackColor)
                      Assert.Equal("Peso Estable", f.Label1.Text)
                  End Sub, 1)
    End Sub

    <Fact>
    Sub Protocolo_2_muestra_peso_y_estabilidad()
        Con_Form1(Sub(f)
                      ' Protocol 2 carries five digits: 12345 gives 12.345.
                      Llega_Respuesta(f, "12345e" & vbCr)
                      Assert.Equal("12.345   Kg", f.Text_Recibido.Text)
                      Assert.Equal(Color.Green, f.Text_Recibido.BackColor)
                      Assert.Equal("Peso Estable", f.Label1.Text)
                  End Sub, 2)
    End Sub

    <Fact>
    Sub Protocolo_3_muestra_el_peso_con_su_punto()
        Con_Form1(Sub(f)
                      ' Llega_Respuesta sends one STX, and Cola carries the second of the pair
                      ' that opens a protocol 3 reply.
                      Llega_Respuesta(f, STX & "012.345")
                      Assert.Equal("12.345   Kg", f.Text_Recibido.Text)
                      Assert.Equal("012.345CR", f.Dato_crudo.Text)
                      Assert.Equal(Color.Green, f.Text_Recibido.BackColor)
                      ' This reply has no stability letter, so the label is expected empty.
                      Assert.Equal("", f.Label1.Text)
                  End Sub, 3)
    End Sub

    <Fact>
    Sub Protocolo_4_lee_respuestas_de_7_y_8_bytes()
        Con_Form1(Sub(f)
                      ' Cola here is 7 bytes without CR and 8 with it (next reply); both are
                      ' expected to read.
                      Llega_Respuesta(f, STX & "012345")
                      Assert.Equal("12.345   Kg", f.Text_Recibido.Text)
                      Llega_Respuesta(f, STX & "000500" & vbCr)
                      Assert.Equal("00.500   Kg", f.Text_Recibido.Text)
                      ' Then protocol 0: its first frame reads on its own.
                      f.Radio_protocolo0.Checked = True
                      ' After protocol 4, 0012345 is expected to read as 012.345, leading zero
                      ' kept.
                      Llega(f, STX & "0012345" & ETX)
                      Assert.Equal("012.345   Kg", f.Text_Recibido.Text)
                  End Sub, 4)
    End Sub

    <Fact>
    Sub Respuestas_no_validas_se_descartan()
        Con_Form1(Sub(f)
                      ' Protocol 0: a buffer that does not start with STX is shown raw and dropped.
                      Llega(f, "X0012345" & ETX)
                      Assert.Equal("X0012345" & ETX, f.Dato_crudo.Text)
                      Assert.Equal("000,000", f.Text_Recibido.Text)
                      ' The valid frame reads alone, so the bad bytes were dropped, not joined to
                      ' it.
                      Llega(f, STX & "0012345" & ETX)
                      Assert.Equal("012.345   Kg", f.Text_Recibido.Text)
                      ' Digits that are not numeric leave the display as it was.
                      f.Radio_protocolo1.Checked = True
                      ' A letter among the digits.
                      Llega_Respuesta(f, "01A345i" & vbCr)
                      Assert.Equal("012.345   Kg", f.Text_Recibido.Text)
                      ' The bad reply is still consumed, leaving nothing to join with the next
                      ' one.
                      Assert.Equal(0, f.SerialPort1.BytesToRead)
                      ' An exception in the handler is shown.
                      f.SerialPort1.Close()
                      ' Avisar_Datos raises DataReceived on a closed port; the failure must reach
                      ' the user as exactly one box.
                      Assert.Single(Mensajes(Sub() Avisar_Datos(f.SerialPort1)))
                  End Sub, 0)
    End Sub
End Class
