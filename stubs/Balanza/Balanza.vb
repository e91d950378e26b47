' Stand-in for the weighing scale (a device), not part of the program. It sits on the far end of
' the serial line, with its standard input and output as the line (socat's EXEC), and answers
' each request of Pedir_Peso with the frame that Form1 reads for that protocol, computed from the
' weight in kg and the stability letter (e or i) given on its command line:
'   Balanza.exe 12.345 e
' Each frame goes out as its lead STX, then the rest, as a scale sends it. What it gets and what
' it answers are written to its standard error.
Module Balanza
    Dim Peso As Double
    Dim Letra As String

    Sub Main(args As String())
        Peso = Val(args(0))
        Letra = If(args.Length > 1, args(1), "e")
        Dim Entrada As IO.Stream = Console.OpenStandardInput()
        Dim Salida As IO.Stream = Console.OpenStandardOutput()
        Dim Leido(63) As Byte
        Do
            Dim Cuantos As Integer = Entrada.Read(Leido, 0, Leido.Length)
            If Cuantos <= 0 Then Exit Do
            Console.Error.WriteLine("recibido: " & BitConverter.ToString(Leido, 0, Cuantos))
            Dim i As Integer = 0
            While i < Cuantos
                Dim Pedido As Char = ChrW(Leido(i))
                If Pedido = ChrW(7) AndAlso i + 1 < Cuantos AndAlso Leido(i + 1) = 7 Then
                    Pedido = "1"c
                    i += 1
                End If
                Dim Trama As String = Respuesta(Pedido)
                If Trama <> "" Then
                    Console.Error.WriteLine("enviado: " & Trama.Replace(ChrW(2), "<STX>").Replace(ChrW(3), "<ETX>").Replace(vbCr, "<CR>"))
                    Salida.WriteByte(2)
                    Salida.Flush()
                    Threading.Thread.Sleep(20)
                    Dim Resto As Byte() = Text.Encoding.ASCII.GetBytes(Trama.Substring(1))
                    Salida.Write(Resto, 0, Resto.Length)
                    Salida.Flush()
                End If
                i += 1
            End While
        Loop
    End Sub

    ''' <summary>The frame for one request: "1" stands for the pair Chr(7) Chr(7).</summary>
    Function Respuesta(Pedido As Char) As String
        Dim Gramos As Long = CLng(Math.Round(Peso * 1000))
        Select Case Pedido
            Case ChrW(5)
                Return ChrW(2) & Format(Gramos, "0000000") & ChrW(3)
            Case "1"c
                Return ChrW(2) & Format(Gramos, "000000") & Letra & vbCr
            Case ChrW(7)
                Return ChrW(2) & Format(Gramos, "00000") & Letra & vbCr
            Case "P"c
                Return ChrW(2) & ChrW(2) & Format(Gramos \ 1000, "000") & "." & Format(Gramos Mod 1000, "000")
            Case "W"c
                Return ChrW(2) & ChrW(2) & Format(Gramos, "000000") & vbCr
        End Select
        Return ""
    End Function
End Module
