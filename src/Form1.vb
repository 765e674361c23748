Imports SuperWebSocket
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loaded from My.Settings when the form loads and passed only to rstclass.Okcislem as its
    ''' first argument.
    ''' </summary>
    Dim ecrpassword As String

    ''' <summary>
    ''' Holds the most recently connected WebSocket session. All replies go to this session, not to
    ''' the session that sent the message. It stays Nothing until a client connects.
    ''' </summary>
    Private Superscsession As WebSocketSession

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Created in Form1_Load before the server starts. Every socket command and test button works
    ''' through this one shared instance, so pairing state and a sale built up over several messages
    ''' stay on it between calls.
    ''' </summary>
    Private WithEvents rstclass As RstPairingClass

    Private WithEvents listBox1 As System.Windows.Forms.ListBox

    Private WithEvents textBox2 As System.Windows.Forms.TextBox

    Private WithEvents TextBox12 As System.Windows.Forms.TextBox

    Private WithEvents TextBox14 As System.Windows.Forms.TextBox

    Private WithEvents satirnotex As System.Windows.Forms.TextBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Private WithEvents tahsilattutartex As System.Windows.Forms.TextBox

    Private Supersc As WebSocketServer

    ''' <summary>
    ''' The order matters here. rstclass exists before any handler can run, and both handlers are
    ''' attached before Start. A client that connects at once is therefore stored, and its first
    ''' message is dispatched.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ecrpassword = My.Settings.ecrpassword
        rstclass = New RstPairingClass
        Supersc = New WebSocketServer
        Supersc.Setup(My.Settings.websocketport)
        ' Each new connection replaces the stored session, so with two clients only the later one
        ' receives replies.
        AddHandler Supersc.NewSessionConnected, Sub(session) Superscsession = session
        AddHandler Supersc.NewMessageReceived, AddressOf Supersc_NewMessageReceived
        Supersc.Start()
    End Sub

    Private Sub Eslemesocket(ByVal port As String)
        ' On success the tray icon is switched on and the client is told the result of
        ' rstclass.Ping(). On failure only the icon and a not-found message change.
        If rstclass.Esleme(port) Then
            NotifyIcon1.Icon = My.Resources.yk_on
            Superscsession.Send("Message" & "|" & "ÖKC eşlendi: " & rstclass.Ping() & "|")
        Else
            NotifyIcon1.Icon = My.Resources.yk_off
            Superscsession.Send("Message" & "|" & "ÖKC bulunamadı." & "|")
        End If
    End Sub

    Public Sub ErrorLog(ByVal text As String)
        ' Each entry is the current date and time, then the text, on its own line in ErrorLog.txt
        ' beside the executable. The numeric prefixes used by callers (7 to 12) show which handler
        ' caught the error.
        IO.File.AppendAllText(IO.Path.Combine(Application.StartupPath, "ErrorLog.txt"), Now & " " & text & vbCrLf)
    End Sub

    '----------------------------------------------------------------------------------------
    'Socket Settings

    Private Sub Supersc_NewMessageReceived(ByVal session As WebSocketSession, ByVal value As String)
        ' Messages are pipe-separated, and field 0 is the command. Each If tests the command on
        ' its own, so a message runs at most the one branch whose name it equals. A missing field
        ' raises an index error, which the outer Catch logs with prefix 7.
        Try


            If Split(value, "|")(0) = "Start" Then rstclass.Start()
            If Split(value, "|")(0) = "esleme" Then  'Pairing Sayfasında Seri Port Numarası Alınıyor ve Eşleme Yapıyor.Port numarası seçilmez ise otomatik olarak arama yapıyor.
                Eslemesocket(Split(value, "|")(1))
            End If
            If Split(value, "|")(0) = "satis" Then
                satis(value)
            End If
            If Split(value, "|")(0) = "fatsatis" Then
                fatsatis(value)
            End If
            If Split(value, "|")(0) = "fisiptal" Then
                fisiptali()
            End If
            If Split(value, "|")(0) = "Nakit" Then
                nakittutar(value)
            End If
            If Split(value, "|")(0) = "Kredi" Then
                kreditutar(value)
            End If
            If Split(value, "|")(0) = "CariHesapTahsilat" Then
                CariHesapTahsilat(value)
            End If
            If Split(value, "|")(0) = "Ping" Then

                rstclass.Ping()

            End If
            If Split(value, "|")(0) = "Okcislem" Then

                ' Unlike satis, fatsatis and CariHesapTahsilat, these device commands stop
                ' entirely when rstclass.CihazEsleme is False. They only switch the tray icon off.
                If rstclass.CihazEsleme = False Then
                    NotifyIcon1.Icon = My.Resources.yk_off
                    Exit Sub
                End If
                rstclass.Okcislem(ecrpassword, Split(value, "|")(1), Split(value, "|")(2))
            End If
            If Split(value, "|")(0) = "Cekmeceac" Then
                If rstclass.CihazEsleme = False Then
                    NotifyIcon1.Icon = My.Resources.yk_off
                    Exit Sub
                End If
                rstclass.CekmeceAc()
            End If

            If Split(value, "|")(0) = "DigerOdeme" Then
                If rstclass.CihazEsleme = False Then
                    NotifyIcon1.Icon = My.Resources.yk_off
                    Exit Sub
                End If
                ' The fields are passed out of order: field 2 first, then field 1, then field 3.
                rstclass.DigerOdeme(Split(value, "|")(2), Split(value, "|")(1), Split(value, "|")(3))
            End If
            If Split(value, "|")(0) = "Satiriptal" Then
                ' A non-numeric row field ends the message silently. For example, "Satiriptal|3"
                ' calls Satiriptal("3"), but "Satiriptal|x" does nothing.
                If Not IsNumeric(Split(value, "|")(1)) Then Exit Sub
                rstclass.Satiriptal(Split(value, "|")(1))
            End If
            If Split(value, "|")(0) = "Odemeiptal" Then
                ' The client is notified before the attempt. It gets the same failure message
                ' whether odemeiptali returns False or throws.
                Superscsession.Send("Message" + "|" + Split(value, "|")(1) + "-Nolu Ödeme İptal Ediliyor." + "|")
                Try
                    Dim ret = rstclass.odemeiptali(Split(value, "|")(1))
                    If ret = False Then
                        Superscsession.Send("Message" + "|" + Split(value, "|")(1) + "Nolu Ödeme İptal Eilemedi." + "|")
                    End If
                Catch
                    ' This inner Catch handles the error itself, so the outer Catch with prefix 7
                    ' never sees cancellation failures.
                    ErrorLog("Odemeiptal:" + Err.Description)
                    Superscsession.Send("Message" + "|" + Split(value, "|")(1) + "Nolu Ödeme İptal Eilemedi." + "|")
                End Try
            End If
        Catch
            ErrorLog("7:" + Err.Description)
        End Try
    End Sub


    Public Sub satis(ByVal data As String)
        ' Field 1 chooses a sub-step of a sale that is built over several messages. SatisClear
        ' starts a new one, the Alt_Mesaj fields and SatisEkle rows add to the state held in
        ' rstclass, and SatisGonder sends it.
        Try
            ' The icon is only updated here and processing continues, so the sub-step still
            ' reaches rstclass when it is not paired.
            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
            End If
            If Split(data, "|")(1) = "urunbarkoduyazdir" Then
                ' Only the exact text "1" turns the flag on; any other value, including "true",
                ' turns it off.
                If Split(data, "|")(2) = "1" Then
                    rstclass.urunbarkoduyazdir = True
                Else
                    rstclass.urunbarkoduyazdir = False
                End If
            End If
            If Split(data, "|")(1) = "SatisClear" Then ' yeni işlem  
                rstclass.SatisClear()
            End If
            If Split(data, "|")(1) = "Alt_Mesaj1Barkod" Then ' İlk Satır Barkod
                rstclass.Alt_Mesaj1Barkod = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj2" Then
                rstclass.Alt_Mesaj2 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj3" Then
                rstclass.Alt_Mesaj3 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj4" Then
                rstclass.Alt_Mesaj4 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj5" Then
                rstclass.Alt_Mesaj5 = Split(data, "|")(2)
            End If

            If Split(data, "|")(1) = "SatisEkle" Then
                ' Needs fields 2 through 9. A shorter message throws and is logged with prefix 8,
                ' and no row is added.
                rstclass.SatisEkle(Split(data, "|")(2), Split(data, "|")(3), Split(data, "|")(4), Split(data, "|")(5), Split(data, "|")(6), Split(data, "|")(7), Split(data, "|")(8), Split(data, "|")(9))

            End If

            If Split(data, "|")(1) = "SatisGonder" Then
                Dim retval As String = ""
                retval = rstclass.SatisGonder()
                ' An empty return from SatisGonder counts as success and sends "satisok|". Any
                ' other text is sent back as a Message for the client to show.
                If retval <> "" Then
                    Superscsession.Send("Message" & "|" & retval & "|")
                Else
                    Superscsession.Send("satisok" & "|")
                End If
            End If
        Catch
            ErrorLog("8:" + Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sub-step protocol as satis. Only the final send differs: it calls
    ''' FaturaSatisGonder with invoice fields 2 to 6, and errors are logged with prefix 9.
    ''' </summary>
    Public Sub fatsatis(ByVal data As String)
        Try
            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
            End If
            If Split(data, "|")(1) = "urunbarkoduyazdir" Then
                If Split(data, "|")(2) = "1" Then
                    rstclass.urunbarkoduyazdir = True
                Else
                    rstclass.urunbarkoduyazdir = False
                End If
            End If


            If Split(data, "|")(1) = "SatisClear" Then ' yeni işlem  
                rstclass.SatisClear()
            End If
            If Split(data, "|")(1) = "Alt_Mesaj1Barkod" Then ' İlk Satır Barkod
                rstclass.Alt_Mesaj1Barkod = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj2" Then
                rstclass.Alt_Mesaj2 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj3" Then
                rstclass.Alt_Mesaj3 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj4" Then
                rstclass.Alt_Mesaj4 = Split(data, "|")(2)
            End If
            If Split(data, "|")(1) = "Alt_Mesaj5" Then
                rstclass.Alt_Mesaj5 = Split(data, "|")(2)
            End If

            If Split(data, "|")(1) = "SatisEkle" Then 'Satış yapılacak ürünü satır olarak ekliyor.
                rstclass.SatisEkle(Split(data, "|")(2), Split(data, "|")(3), Split(data, "|")(4), Split(data, "|")(5), Split(data, "|")(6), Split(data, "|")(7), Split(data, "|")(8), Split(data, "|")(9))
            End If

            If Split(data, "|")(1) = "SatisGonder" Then 'Satış Gönderip Ödeme al
                Dim retval As String = ""
                retval = rstclass.FaturaSatisGonder(Split(data, "|")(2), Split(data, "|")(3), Split(data, "|")(4), Split(data, "|")(5), Split(data, "|")(6))
                If retval <> "" Then
                    Superscsession.Send("Message" & "|" & retval & "|")
                Else
                    Superscsession.Send("satisok" & "|")
                End If
            End If
        Catch
            ErrorLog("9:" + Err.Description)
        End Try
    End Sub

    Public Sub CariHesapTahsilat(ByVal data As String)

        Try

            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
            End If
            ' Passes fields 1 to 6 in order. The Boolean result is evaluated but not acted on, and
            ' nothing is sent back to the client.
            If rstclass.CariHesapTahsilat(Split(data, "|")(1), Split(data, "|")(2), Split(data, "|")(3), Split(data, "|")(4), Split(data, "|")(5), Split(data, "|")(6)) = False Then
            End If

        Catch
            ErrorLog("CariHesapTahsilat:" + Err.Description)
        End Try

    End Sub

    Public Sub fisiptali()
        Try

            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
                Exit Sub
            End If
            ' The cancellation result is not reported, so the client gets no reply either way.
            If rstclass.Satisiptal() Then
            End If
        Catch
            ErrorLog("10:" + Err.Description)
        End Try
    End Sub


    Public Sub nakittutar(ByVal data As String)
        Try

            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
                Exit Sub
            End If
            ' Field 1 is passed to Nakit unchanged. Its result is ignored, and only exceptions
            ' leave a trace, through log prefix 11.
            If rstclass.Nakit(Split(data, "|")(1)) Then
            End If
        Catch
            ErrorLog("11:" + Err.Description)
        End Try
    End Sub

    Public Sub kreditutar(ByVal data As String)
        Try
            If rstclass.CihazEsleme = False Then
                NotifyIcon1.Icon = My.Resources.yk_off
                Exit Sub
            End If

            ' The String field is compared with the number -1, so VB converts the field to a
            ' number first. "-1" asks the client to choose a bank and stops, while a non-numeric
            ' field throws and is logged with prefix 12.
            If Split(data, "|")(1) = -1 Then
                Superscsession.Send("Message" + "|" + "Banka Seçiniz." + "|")
                Exit Sub
            End If
            ' The fields are reordered: field 1, then field 3, then field 2, then field 4.
            rstclass.kredi(Split(data, "|")(1), Split(data, "|")(3), Split(data, "|")(2), Split(data, "|")(4))

        Catch
            ErrorLog("12:" + Err.Description)
        End Try
    End Sub


    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Copies the entered amount into three other boxes, then runs CariHesapTahsilat with fixed
        ' sample customer and document values. This lets the flow be tried without a socket
        ' client.
        TextBox14.Text = tahsilattutartex.Text
        TextBox12.Text = tahsilattutartex.Text
        textBox2.Text = tahsilattutartex.Text
        If rstclass.CariHesapTahsilat("Test Musteri", "12345678901", "12345678901", "Belge NO 1", "29.01.2024", tahsilattutartex.Text) = False Then

        End If
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' The invoice sale is sent, and its returned text listed, only when faturatamam equals 1
        ' after the dialog closes.
        faturaform.ShowDialog()
        If faturatamam = 1 Then listBox1.Items.Add(rstclass.FaturaSatisGonder(faturano, faturatcno, faturavrgno, faturaturu, faturatarihi))
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ' Lists the Ping result locally instead of sending it over the socket.
        listBox1.Items.Add(rstclass.Ping())
    End Sub

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only managed components are released when disposing is True. The base Dispose runs
            ' in Finally, so it runs even if that release throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
