Imports System.IO.Ports
Imports System.Reflection
Imports System.Windows.Forms

' Stand-in for what Mono lacks, not part of the program. Mono's SerialPort never raises
' DataReceived on Linux: only its Windows stream calls the internal OnDataReceived. This launcher
' runs the program's own entry point and, from a background thread as Windows does, watches the
' open SerialPort of each open form and raises DataReceived while bytes wait in its buffer. It
' raises it through the form's Invoke: Mono's controls, unlike Windows', hang when another thread
' scrolls them (the log, once it fills).
Public Module Lanzador
    <STAThread>
    Sub Main()
        Dim Vigia As New Threading.Thread(AddressOf Vigilar_Puertos) With {.IsBackground = True}
        Vigia.Start()
        GetType(Prueba_Protocolo_Cyvotix.Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
    End Sub

    Sub Vigilar_Puertos()
        Do
            Threading.Thread.Sleep(10)
            Try
                For Each Formulario As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    For Each Campo As FieldInfo In Formulario.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                        Dim Puerto As SerialPort = TryCast(Campo.GetValue(Formulario), SerialPort)
                        If Puerto IsNot Nothing AndAlso Puerto.IsOpen AndAlso Puerto.BytesToRead > 0 Then
                            Formulario.Invoke(Sub()
                                                  If Puerto.IsOpen AndAlso Puerto.BytesToRead > 0 Then Avisar_Datos(Puerto)
                                              End Sub)
                        End If
                    Next
                Next
            Catch ex As Exception
                ' A port or form closed meanwhile: look again at the next turn.
            End Try
        Loop
    End Sub

    ''' <summary>Raises DataReceived on the port, as the Windows stream does when bytes arrive.</summary>
    Public Sub Avisar_Datos(Puerto As SerialPort)
        Dim Argumentos As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs),
            BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {SerialData.Chars}, Nothing)
        Dim Aviso As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived",
            BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Aviso.Invoke(Puerto, {Argumentos})
    End Sub
End Module
