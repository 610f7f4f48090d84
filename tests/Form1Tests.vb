''' <summary>
''' Drives Form1 through its buttons and checks what it lists, its control states and the text file
''' it writes, using loopback UDP datagrams on a separate port per test so tests do not share a
''' socket or a file. Avvia fills port and file name and presses start, Invia sends raw bytes,
''' Attendi pumps messages until the list reflects them, and Ferma presses stop and waits for the
''' receive thread to end. Bytes after the header 22 are read low byte first: 16 and 2 give 2*256+16
''' = 528.
''' </summary>
Public Class Form1Tests

    ' Pumps the form's messages, since the receive thread Invokes onto this thread, until the
    ' condition holds or ten seconds pass.
    Private Shared Sub Attendi(ByVal condizione As Func(Of Boolean))
        ' Attendi returns silently on timeout, so a missed condition shows up only in the
        ' assertion that follows.
        Dim fine As DateTime = DateTime.Now.AddSeconds(10)
        While Not condizione() AndAlso DateTime.Now < fine
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' The ParamArray lets a test send zero bytes, as in the empty-datagram case.
    ''' </summary>
    Private Shared Sub Invia(ByVal porta As Integer, ByVal ParamArray dati As Byte())
        Using client As New UdpClient()
            client.Send(dati, dati.Length, "127.0.0.1", porta)
        End Using
    End Sub

    Private Shared Function Avvia(ByVal porta As String, ByVal nomeTest As String) As Form1
        Dim form As New Form1()
        form.Show()
        ' Both fields must be set before the click, since start reads the port and file name; the
        ' file is the name plus ".txt" in the working directory.
        form.txtSocket.Text = porta
        form.TextBox1.Text = nomeTest
        form.Button1.PerformClick()
        Return form
    End Function

    Private Shared Function Elenco(ByVal form As Form1) As String()
        ' Throws if the list ever holds a non-string item.
        Return form.ListBox1.Items.Cast(Of String)().ToArray()
    End Function

    Private Shared Sub Ferma(ByVal form As Form1)
        form.Button2.PerformClick()
        ' Stop returns before the thread exits, so the wait keeps later file reads from racing the
        ' writer.
        Attendi(Function() Not form.ThreadReceive.IsAlive)
    End Sub

    <Fact>
    Public Sub StartReceiveAndStopWriteEachValueToTheFile()
        Using form As Form1 = Avvia("18881", "jobs")
            Assert.False(form.Button1.Enabled)
            Assert.True(form.Button2.Enabled)
            Assert.True(form.txtSocket.ReadOnly)

            Invia(18881, 22, 16, 2)
            Attendi(Function() form.ListBox1.Items.Count >= 4)
            Assert.Equal({"Server -> IP arduino: 127.0.0.1", "Server -> E' arrivato un messaggio da processare",
                          "Server -> lunghezza messaggio 3", "Server -> 528"}, Elenco(form))
            ' 255 and 3 give 3*256+255 = 1023.
            Invia(18881, 22, 255, 3)
            Attendi(Function() form.ListBox1.Items.Contains("Server -> 1023"))

            Ferma(form)
            ' After stop the test expects the UdpClient's socket to be released.
            Assert.Null(form.receivingUdpClient.Client)
            Assert.Contains("Server -> Stoppato", Elenco(form))
            Assert.True(form.Button1.Enabled)
            Assert.False(form.Button2.Enabled)
            Assert.False(form.txtSocket.ReadOnly)
            Assert.Equal({"528", "1023"}, IO.File.ReadAllLines("jobs.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub InvalidHeaderOrLengthIsListedAndNothingIsWritten()
        Using form As Form1 = Avvia("18882", "invalid")
            ' Header 23 is rejected; the first three lines are still listed, so the error is the
            ' fourth.
            Invia(18882, 23, 16, 2)
            Attendi(Function() form.ListBox1.Items.Count >= 4)
            Assert.Equal("Server -> Testata ricevuta non valida", Elenco(form).Last())
            Invia(18882, 22, 16)
            Attendi(Function() form.ListBox1.Items.Count >= 8)
            Assert.Equal("Server -> lunghezza messaggio 2", Elenco(form)(6))
            Assert.Equal("Server -> Lunghezza pacchetto non valida", Elenco(form)(7))
            Ferma(form)
            Assert.Empty(IO.File.ReadAllLines("invalid.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyDatagramListsItsErrorAndEndsTheReceiving()
        Using form As Form1 = Avvia("18883", "empty")
            Invia(18883)
            Attendi(Function() form.ListBox1.Items.Count >= 4)
            Assert.Equal("Server -> " & New IndexOutOfRangeException().Message, Elenco(form).Last())
            ' An empty datagram ends the receive thread without pressing stop.
            Attendi(Function() Not form.ThreadReceive.IsAlive)
            Assert.False(form.ThreadReceive.IsAlive)
            Ferma(form)
        End Using
    End Sub

    <Fact>
    Public Sub PortaNotANumberOrInUseListsTheErrorAndCloseWithOrWithoutStartIsCaught()
        Dim form As Form1 = Avvia("abc", "abc")
        ' A non-numeric port lists the conversion error and leaves the buttons as they were.
        Assert.Equal({"Server -> Conversion from string ""abc"" to type 'Integer' is not valid."}, Elenco(form))
        Assert.True(form.Button1.Enabled)
        Assert.False(form.Button2.Enabled)
        form.Close()
        Assert.True(form.IsDisposed)

        ' The retry after a port in use gets the same file, and closing while receiving ends the
        ' receive thread and puts the file's values on disk.
        Using occupata As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            occupata.ExclusiveAddressUse = True
            ' Exclusive binding makes the form's bind fail, so start stays enabled until this
            ' socket is released.
            occupata.Bind(New Net.IPEndPoint(Net.IPAddress.Any, 18884))
            form = Avvia("18884", "busy")
            Assert.True(form.Button1.Enabled)
        End Using
        form.Button1.PerformClick()
        Assert.False(form.Button1.Enabled)
        Invia(18884, 22, 16, 2)
        Attendi(Function() form.ListBox1.Items.Contains("Server -> 528"))
        ' Closing while receiving stops the thread and flushes the file.
        form.Close()
        Attendi(Function() Not form.ThreadReceive.IsAlive)
        Assert.False(form.ThreadReceive.IsAlive)
        Assert.Equal({"528"}, IO.File.ReadAllLines("busy.txt"))
    End Sub

    <Fact>
    Public Sub PulisciEmptiesTheListAndItNeverHoldsMoreThan51Entries()
        Using form As Form1 = Avvia("abc", "full")
            ' Each failed start adds one error line, reaching 51 entries.
            For i As Integer = 2 To 51
                form.Button1.PerformClick()
            Next
            Assert.Equal(51, form.ListBox1.Items.Count)
            ' The 52nd entry empties the list first, leaving only itself.
            form.Button1.PerformClick()
            Assert.Equal(1, form.ListBox1.Items.Count)
            form.Clear.PerformClick()
            Assert.Empty(form.ListBox1.Items)

            form.txtSocket.Text = "18885"
            form.Button1.PerformClick()
            For valore As Byte = 1 To 13
                ' Each datagram adds four lines, so 13 of them make 52 and the last value lands
                ' alone after the reset.
                Invia(18885, 22, valore, 0)
            Next
            Attendi(Function() form.ListBox1.Items.Contains("Server -> 13"))
            Assert.Equal({"Server -> 13"}, Elenco(form))
            Ferma(form)
        End Using
    End Sub

End Class
