Imports System
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading

Public Class Form1
    Inherits System.Windows.Forms.Form
    Public receivingUdpClient As UdpClient
    Public RemoteIpEndPoint As New IPEndPoint(IPAddress.Any, 0)
    Public ThreadReceive As Thread

    <STAThread()>
    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    'Per aggiornare la textbox bisogna essere chiamati dal thread principale
    'infatti per invocarlo necessita una subrutine per la chiamata che non risceve 
    'nulla ma che viene chiamata dal thread principale
    'In poche parole la gestione dell'accesso all'interfaccia visiva da parte di altri thread è DELEGATA
    Private Delegate Sub ShowSendDataDelegate(ByVal Data As String)
    Private Delegate Sub ShowSendValoreDelegate(ByVal valore As Integer)

    Private Sub ShowSendData(ByVal Data As String)
        Dim NewData As String
        NewData = "Server -> " + Data 'usato per visualizzare il messaggio ricevuto dall'arduino

        ' The list is cleared once it passes 50 entries, so it never holds more than 51.
        If ListBox1.Items.Count > 50 Then
            ListBox1.Items.Clear()
        End If

        ListBox1.Items.Add(NewData)
        ListBox1.TopIndex = ListBox1.Items.Count - 1
    End Sub

    Private Sub VisualizzaMessaggiServer(ByVal Data As String)
        Dim DelegateSendData As New ShowSendDataDelegate(AddressOf ShowSendData)
        'permette di invocare il delegato  DelegateSendData con il parametro che la passo dopo
        'Dove viene invocato DelegateSendData ?
        'Viene invocato nel metodo principale Form.Invoke
        Dim Parameters() As Object = {Data}
        ' Invoke runs ShowSendData on the UI thread and blocks this worker until it returns.
        Me.Invoke(DelegateSendData, Parameters)

    End Sub


    Private Sub ShowSendValore(ByVal valore As Integer)
        Dim NewData As String
        NewData = "Server -> " & valore

        If ListBox1.Items.Count > 50 Then
            ListBox1.Items.Clear()
        End If

        ListBox1.Items.Add(NewData)
        ListBox1.TopIndex = ListBox1.Items.Count - 1
        ' The file gets one decoded value per line.
        sw.WriteLine(valore)
    End Sub

    Private Sub VisualizzaValore(ByVal valore As Integer)
        Dim DelegateSendData As New ShowSendValoreDelegate(AddressOf ShowSendValore)
        Dim Parameters() As Object = {valore}
        ' The value is shown and written to sw on the UI thread, so sw is only written from there.
        Me.Invoke(DelegateSendData, Parameters)

    End Sub

    Public Sub ReceiveMessages()
        Try
            ' This blocks until a datagram arrives, then fills RemoteIpEndPoint with the sender's
            ' address.
            Dim receiveBytes As [Byte]() = receivingUdpClient.Receive(RemoteIpEndPoint)
            VisualizzaMessaggiServer("IP arduino: " & RemoteIpEndPoint.Address.ToString())

            ' bisogna creare il pacchetto in base all'ordine di costruzione del pacchetto in arduino
            ' il campo testata viene codificato nel primo byte (1 byte)
            ' campo sender in questo caso valore analogico 10 bit ANALOGICO (1 byte o due) 2 byte perchè la notazione è a 16 bit

            Dim valore As BitArray = New BitArray(receiveBytes)
            ' This decoding is only printed to the console.
            Dim returnData As String = System.Text.Encoding.Unicode.GetString(receiveBytes)
            Console.WriteLine("E' arrivato un messaggio da processare")
            VisualizzaMessaggiServer("E' arrivato un messaggio da processare")
            Console.WriteLine("lunghezza messaggio ")
            VisualizzaMessaggiServer("lunghezza messaggio " & receiveBytes.Length)
            Console.WriteLine(receiveBytes.Length)
            Console.WriteLine(returnData)
            ' An empty datagram makes this index throw, and the exception is reported by the Catch
            ' below.
            If receiveBytes(0) = 22 Then
                If receiveBytes.Length = 3 Then
                    VisualizzaValore(convertiByte2InIntero(receiveBytes(1), receiveBytes(2)))

                Else
                    VisualizzaMessaggiServer("Lunghezza pacchetto non valida")
                End If
            Else
                VisualizzaMessaggiServer("Testata ricevuta non valida")

            End If

            ' Each thread handles one datagram and then starts a new thread for the next. This is
            ' only reached without an exception, so after a failure no further receive thread is
            ' started.
            NewInitialize()

        Catch e As Exception
            Console.WriteLine(e.Message)
            ' When the window has been closed there is no list left to show the message in.
            Try
                VisualizzaMessaggiServer(e.Message)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End Try

    End Sub


    Public Sub NewInitialize()
        Console.WriteLine("Thread reinizializzato")
        ThreadReceive = New Thread(AddressOf ReceiveMessages)
        ThreadReceive.Start()
    End Sub

    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Clear.Click
        ListBox1.Items.Clear()
    End Sub

    Dim SocketNO As Int32
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            SocketNO = CType(txtSocket.Text, Integer)
            ' The file is created in the working directory, and an existing file with the same
            ' name is overwritten.
            sw = New System.IO.StreamWriter(".\" & TextBox1.Text & ".txt")
            receivingUdpClient = New UdpClient(SocketNO)
            ThreadReceive = New Thread(AddressOf ReceiveMessages)
            ThreadReceive.Start()
            Button2.Enabled = True
            Button1.Enabled = False
            txtSocket.ReadOnly = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            VisualizzaMessaggiServer(ex.Message)
            ' A start that fails after the file was created (say, on a port in use) closes it, so
            ' the same name can be used again.
            If Not sw Is Nothing Then
                sw.Close()
                sw = Nothing
            End If
        End Try

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' receivingUdpClient is Nothing if Start was never pressed, and that case lands in the
            ' Catch.
            receivingUdpClient.Close()
            ' Closing the file puts its values on disk; after Stop it is Nothing.
            If Not sw Is Nothing Then
                sw.Close()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' The thread is aborted before sw is closed and set to Nothing, because the receive
            ' path writes to sw.
            ThreadReceive.Abort()
            receivingUdpClient.Close()
            VisualizzaMessaggiServer("Stoppato")
            Button2.Enabled = False
            Button1.Enabled = True
            txtSocket.ReadOnly = False
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    Dim sw As System.IO.StreamWriter

    Private Function convertiByte2InIntero(ByVal byte0 As Byte, ByVal byte1 As Byte) As Integer
        Dim intero As Integer = 0
        ' Packet byte 1 is the low byte and byte 2 the high byte. For example, bytes 16 and 2 give
        ' 2*256+16 = 528.
        intero = byte1 * 256 + byte0
        Return intero
    End Function


End Class
