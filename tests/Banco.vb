Imports System.Reflection
Imports Prueba_Protocolo_Cyvotix

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The serial line of the tests: socat makes it of a pseudo-terminal pair. The program sees
''' /dev/ttyUSB_prueba; the far end is held here, where the scale would be.
''' </summary>
Public Class Linea
    Implements IDisposable
    Private ReadOnly Socat As Process

    Sub New()
        ' System.Drawing starts first: libgdiplus opens and closes the display as it starts, and
        ' under load Xvfb reset the connection that Form1 opened right after it.
        Using Imagen As New Bitmap(1, 1), Lienzo As Graphics = Graphics.FromImage(Imagen)
        End Using
        IO.File.Delete(Puerto_Prueba)
        IO.File.Delete(Lejos_Prueba)
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Puerto_Prueba & " pty,raw,echo=0,link=" & Lejos_Prueba) With {.UseShellExecute = False})
        Esperar(Function() IO.File.Exists(Puerto_Prueba) AndAlso IO.File.Exists(Lejos_Prueba))
        Lejos = New SerialPort(Lejos_Prueba, 9600)
        Lejos.Open()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Lejos.Close()
        Socat.Kill()
        Socat.WaitForExit()
        IO.File.Delete(Puerto_Prueba)
        IO.File.Delete(Lejos_Prueba)
    End Sub
End Class

''' <summary>The test bench: Form1 as the program makes it (My.Forms), on that line.</summary>
Module Banco
    Public Const Puerto_Prueba As String = "/dev/ttyUSB_prueba"
    Public Const Lejos_Prueba As String = "/tmp/balanza_prueba"
    Public Lejos As SerialPort

    ''' <summary>Shows Form1, runs Accion on it and closes it. With a protocol (0 to 4), the port
    ''' is picked, the protocol checked and "Abrir Puerto" clicked first.</summary>
    Sub Con_Form1(Accion As Action(Of Form1), Optional Protocolo As Integer = -1)
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Lejos.DiscardInBuffer()
        Dim f As Form1 = Prueba_Protocolo_Cyvotix.My.MyProject.Forms.Form1
        Try
            f.Show()
            Application.DoEvents()
            If Protocolo >= 0 Then
                f.ComboBox1.SelectedItem = Puerto_Prueba
                Radio(f, Protocolo).Checked = True
                f.Button1.PerformClick()
                Assert.True(f.SerialPort1.IsOpen)
            End If
            Accion(f)
        Finally
            If Not f.IsDisposed Then f.Close()
        End Try
    End Sub

    Function Radio(f As Form1, Protocolo As Integer) As RadioButton
        Return {f.Radio_protocolo0, f.Radio_protocolo1, f.Radio_protocolo2, f.Radio_protocolo3, f.Radio_protocolo4}(Protocolo)
    End Function

    ''' <summary>Runs Accion, closing each MsgBox that it opens; returns their texts.</summary>
    Function Mensajes(Accion As Action) As List(Of String)
        Dim Textos As New List(Of String)
        Dim Reloj As New Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   For Each Caja As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If Caja.GetType().Name = "MessageBoxForm" Then
                                           Textos.Add(CStr(Caja.GetType().GetProperty("UIAMessage", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Caja)))
                                           Caja.Close()
                                       End If
                                   Next
                               End Sub
        Reloj.Start()
        Try
            Accion()
        Finally
            Reloj.Dispose()
        End Try
        Return Textos
    End Function

    Sub Esperar(Condicion As Func(Of Boolean))
        Dim Limite As Date = Now.AddSeconds(3)
        While Not Condicion() AndAlso Now < Limite
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Keeps the form's events running for the given milliseconds.</summary>
    Sub Pasar(Milisegundos As Integer)
        Dim Limite As Date = Now.AddMilliseconds(Milisegundos)
        While Now < Limite
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>What the program sent to the far end.</summary>
    Function Pedido() As String
        Esperar(Function() Lejos.BytesToRead > 0)
        Threading.Thread.Sleep(20)
        ' Mono's ReadExisting waits for a byte when none is there.
        Return If(Lejos.BytesToRead > 0, Lejos.ReadExisting(), "")
    End Function

    ''' <summary>The scale sends Texto; once it waits in the program's port, DataReceived is
    ''' raised as the DataReceived stand-in raises it.</summary>
    Sub Llega(f As Form1, Texto As String)
        Lejos.Write(Texto)
        Esperar(Function() f.SerialPort1.BytesToRead = Texto.Length)
        Lanzador.Lanzador.Avisar_Datos(f.SerialPort1)
    End Sub

    ''' <summary>A reply of protocols 1 to 4 as Windows delivers it: the lead STX raises
    ''' DataReceived, and Cola arrives while the handler writes that STX to the log.</summary>
    Sub Llega_Respuesta(f As Form1, Cola As String)
        Dim Enviada As Boolean = False
        Dim Al_Registrar As EventHandler = Sub()
                                               If Enviada Then Return
                                               Enviada = True
                                               Lejos.Write(Cola)
                                               Esperar(Function() f.SerialPort1.BytesToRead = Cola.Length)
                                           End Sub
        AddHandler f.TextBox_log.TextChanged, Al_Registrar
        Llega(f, ChrW(2))
        RemoveHandler f.TextBox_log.TextChanged, Al_Registrar
    End Sub
End Module
