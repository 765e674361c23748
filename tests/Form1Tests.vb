' The program's jobs, through the real Form1 and a WebSocket client as the page would use them,
' seen in the page's answers and in the stand-in register's journal.
Public Class Form1Tests
    ''' <summary>
    ''' An absolute path, so the test and the form's register write to the same file.
    ''' </summary>
    Private ReadOnly journalfile As String = IO.Path.GetFullPath("okc-journal-test.txt")
    Private form As iccontrol.Form1
    ''' <summary>
    ''' One client is shared by all tests. Answers are read in order, so each answer must be
    ''' consumed by the Ask or Reply meant for it.
    ''' </summary>
    Private ReadOnly client As New ClientWebSocket

    <OneTimeSetUp>
    Public Sub Start()
        ' Set before Form1 is created, so the register journals into the test file.
        Environment.SetEnvironmentVariable("OKC_JOURNAL", journalfile)
        form = New iccontrol.Form1
        form.Show()
        client.ConnectAsync(New Uri("ws://127.0.0.1:" & iccontrol.My.Settings.websocketport & "/"), Nothing).Wait()
    End Sub

    <SetUp>
    Public Sub Paired()
        ' Each test starts paired on COM1 with any open document voided. Journal waits until the
        ' void is handled, so the file can then be deleted and Printed sees only the test's own
        ' lines.
        StringAssert.StartsWith("Message|ÖKC eşlendi", Ask("esleme|COM1"))
        Tell("fisiptal")
        Journal()
        IO.File.Delete(journalfile)
    End Sub

    Private Sub Tell(ByVal message As String)
        client.SendAsync(New ArraySegment(Of Byte)(Text.Encoding.UTF8.GetBytes(message)), WebSocketMessageType.Text, True, Nothing).Wait()
    End Sub

    Private Function Reply() As String
        ' One ReceiveAsync fills at most 4096 bytes, which is enough for one short answer of the
        ' page.
        Dim buffer(4095) As Byte
        Dim received = client.ReceiveAsync(New ArraySegment(Of Byte)(buffer), Nothing)
        Assert.That(received.Wait(5000), "no answer")
        Return Text.Encoding.UTF8.GetString(buffer, 0, received.Result.Count)
    End Function

    Private Function Ask(ByVal message As String) As String
        Tell(message)
        Return Reply()
    End Function

    ' The journal once all that was sent is handled: Form1 answers a bank of -1 itself, in turn.
    Private Function Journal() As String
        ' The answer is consumed here, so later Reply calls do not see it.
        Assert.AreEqual("Message|Banka Seçiniz.|", Ask("Kredi|-1|1|1|"))
        Return If(IO.File.Exists(journalfile), IO.File.ReadAllText(journalfile), "")
    End Function

    Private Sub Printed(ByVal ParamArray lines() As String)
        ' The lines are joined by newlines, so they must appear consecutively in the journal.
        StringAssert.Contains(Join(lines, Environment.NewLine), Journal())
    End Sub

    ' A sale of one line worth 6.50, with what is sent before its line, sent by gonder.
    Private Sub Sell(ByVal gonder As String, ByVal ParamArray before() As String)
        ' The first field picks the message family. For example, "fatsatis|SatisGonder|F1|..."
        ' sends its preparation as "fatsatis|SatisClear" and so on.
        Dim command = Split(gonder, "|")(0)
        Tell(command & "|SatisClear")
        For Each message In before
            Tell(command & "|" & message)
        Next
        ' 2 × 3,50 − 0.50 gives the line's 6.50.
        Tell(command & "|SatisEkle|869|Elma|2|KG|3,50|8|1|0.50")
        Assert.AreEqual("satisok|", Ask(gonder))
    End Sub

    ' What the button adds to listBox1.
    Private Function Click(ByVal button As Button) As String
        button.PerformClick()
        Dim items = CType(form.Controls("listBox1"), ListBox).Items
        Return items(items.Count - 1)
    End Function

    Private Function Icon() As System.Drawing.Color
        Return form.NotifyIcon1.Icon.ToBitmap().GetPixel(8, 8)
    End Function

    <Test>
    Public Sub Pairing_FollowsThePortAndTheTrayIcon()
        Assert.AreEqual(iccontrol.My.Resources.yk_on.ToBitmap().GetPixel(8, 8), Icon())
        Assert.AreEqual("Message|ÖKC bulunamadı.|", Ask("esleme|COM9"))
        Assert.AreEqual(iccontrol.My.Resources.yk_off.ToBitmap().GetPixel(8, 8), Icon())
        ' The failed COM9 pairing left the last port at COM1, so Start pairs again there, as
        ' Button19's status shows.
        Tell("Start")
        Journal()
        Assert.AreEqual("ÖKC COM1: açık belge yok", Click(form.Button19))
        ' Pointing the register at the machine's last serial port lets an empty port scan find it.
        ' The step is skipped when the machine has none.
        Dim port = IO.Ports.SerialPort.GetPortNames().LastOrDefault()
        Environment.SetEnvironmentVariable("OKC_PORT", port)
        If port IsNot Nothing Then StringAssert.StartsWith("Message|ÖKC eşlendi: ÖKC " & port, Ask("esleme|"))
        Environment.SetEnvironmentVariable("OKC_PORT", Nothing)
    End Sub

    <Test>
    Public Sub Sale_PrintsItsLinesAndFooter_CashClosesIt()
        Sell("satis|SatisGonder", "urunbarkoduyazdir|1", "Alt_Mesaj1Barkod|123", "Alt_Mesaj2|Teşekkürler")
        ' Cleared again because the form's flag outlives this test.
        Tell("satis|urunbarkoduyazdir|0")
        Tell("Nakit|7,00")
        ' The double space comes from the empty description of cash payments. The change is 7.00 −
        ' 6.50 = 0.50.
        Printed("*** FİŞ ***", "1) Elma 2 KG x 3,50 KDV %8 Dep 1 İnd 0.50 = 6.50", "BARKOD 869", "1. ödeme NAKİT  = 7.00",
                "TOPLAM 6.50", "PARA ÜSTÜ 0.50", "BARKOD 123", "Teşekkürler", "*** BELGE SONU ***")
    End Sub

    <Test>
    Public Sub Sale_WhileNotPaired_IsRefusedToThePage()
        ' Leaves the register unpaired; the next test's setup pairs again.
        Ask("esleme|COM9")
        Tell("satis|SatisClear")
        Assert.AreEqual("Message|ÖKC eşlenmedi|", Ask("satis|SatisGonder"))
    End Sub

    <Test>
    Public Sub InvoiceMessage_PrintsItsHeader()
        ' Invoice type 1 selects "E FATURA".
        Sell("fatsatis|SatisGonder|F1|11111111111|2222222222|1|15.12.2026")
        Printed("*** E FATURA ***", "Fatura No: F1", "TCKN: 11111111111", "VKN: 2222222222", "Tarih: 15.12.2026", "1) Elma 2 KG x 3,50 KDV %8 Dep 1 İnd 0.50 = 6.50")
    End Sub

    <Test>
    Public Sub Card_PaysThroughTheBank()
        Sell("satis|SatisGonder")
        ' The fields are bank, amount, installments and description, as the printed payment shows.
        Tell("Kredi|2|6.50|3|kart")
        Printed("1. ödeme KREDİ KARTI Banka 2 Taksit 3 kart = 6.50", "TOPLAM 6.50")
    End Sub

    <Test>
    Public Sub OtherPayment_PaysWithItsType()
        Sell("satis|SatisGonder")
        Tell("DigerOdeme|4|6.50|yemek kartı")
        Printed("1. ödeme ÖDEME TİPİ 4 yemek kartı = 6.50", "TOPLAM 6.50")
    End Sub

    <Test>
    Public Sub ReceiptVoid_VoidsTheOpenReceipt()
        Sell("satis|SatisGonder")
        Tell("fisiptal")
        Printed("*** FİŞ İPTAL ***")
    End Sub

    <Test>
    Public Sub LineVoid_OnlyWithANumericLineNumber()
        Sell("satis|SatisGonder")
        Tell("Satiriptal|x")
        StringAssert.DoesNotContain("İPTAL", Journal())
        Tell("Satiriptal|1")
        Printed("1) İPTAL -6.50")
    End Sub

    <Test>
    Public Sub PaymentVoid_VoidsAnExistingPaymentAndTellsOfAMissingOneOrARegisterError()
        Sell("satis|SatisGonder")
        Tell("Nakit|2")
        ' The journal path now names a directory, so the register's write fails. The page gets a
        ' second, failure answer after the progress one.
        Environment.SetEnvironmentVariable("OKC_JOURNAL", IO.Path.GetTempPath())
        Assert.AreEqual("Message|1-Nolu Ödeme İptal Ediliyor.|", Ask("Odemeiptal|1"))
        Assert.AreEqual("Message|1Nolu Ödeme İptal Eilemedi.|", Reply())
        Environment.SetEnvironmentVariable("OKC_JOURNAL", journalfile)
        ' The failed try left payment 1 in place, so it can be voided now.
        Assert.AreEqual("Message|1-Nolu Ödeme İptal Ediliyor.|", Ask("Odemeiptal|1"))
        Printed("1. ödeme İPTAL -2.00")
        ' Only payment 1 exists. The progress answer is discarded and the failure follows.
        Ask("Odemeiptal|5")
        Assert.AreEqual("Message|5Nolu Ödeme İptal Eilemedi.|", Reply())
    End Sub

    <Test>
    Public Sub Collection_FromTheMessageAndFromButton11()
        ' "100,5" is read as 100.50 for both the line and the cash payment.
        Tell("CariHesapTahsilat|Veli|111|222|B1|01.01.2026|100,5")
        Printed("*** TAHSİLAT FİŞİ ***", "Müşteri: Veli", "TCKN: 111", "VKN: 222", "Belge No: B1", "Tarih: 01.01.2026",
                "1) Cari hesap tahsilatı = 100.50", "1. ödeme NAKİT  = 100.50", "TOPLAM 100.50")
        form.Controls("tahsilattutartex").Text = "25"
        form.Button11.PerformClick()
        ' Button11 takes only the amount from tahsilattutartex; the other fields are the form's
        ' own values as printed.
        Printed("Müşteri: Test Musteri", "TCKN: 12345678901", "VKN: 12345678901", "Belge No: Belge NO 1", "Tarih: 29.01.2024", "1) Cari hesap tahsilatı = 25.00")
    End Sub

    <Test>
    Public Sub Reports_CountTheDayBehindThePassword()
        ' A Z report first closes the day, so the X report counts only this sale: 1 document,
        ' 6.50.
        Tell("Okcislem|Z|Ali")
        Sell("satis|SatisGonder")
        Tell("Nakit|6,5")
        Tell("Okcislem|X|Veli")
        Printed("*** X RAPORU ***", "Kasiyer: Veli", "Belge sayısı: 1", "Toplam: 6.50")
        ' The register now expects 9999, which the form does not send.
        Environment.SetEnvironmentVariable("OKC_SIFRE", "9999")
        Tell("Okcislem|Z|Ali")
        Printed("HATA: Şifre hatalı")
        Environment.SetEnvironmentVariable("OKC_SIFRE", Nothing)
    End Sub

    <Test>
    Public Sub Drawer_Opens()
        Tell("Cekmeceac")
        Printed("ÇEKMECE AÇILDI")
    End Sub

    ' Presses the invoice button while a timer does with the dialog what a user would.
    Private Sub InvoiceButton(ByVal user As Action(Of iccontrol.faturaform))
        Sell("satis|SatisGonder")
        ' The void leaves the sale's lines in the pairing class, so the invoice prints them again.
        Tell("fisiptal")
        ' The timer stops on its first tick, so the action runs once. Single fails unless exactly
        ' one faturaform is open.
        Dim timer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   user(Application.OpenForms.OfType(Of iccontrol.faturaform).Single())
                               End Sub
        form.Button20.PerformClick()
    End Sub

    <Test>
    Public Sub InvoiceButton_Confirmed_SendsTheSaleAsThatInvoice()
        InvoiceButton(Sub(dialog)
                          dialog.Controls("TextBox11").Text = "F7"
                          dialog.Controls("TextBox1").Text = "111"
                          dialog.Controls("TextBox2").Text = "222"
                          ' Index 2 selects "E ARŞİV".
                          dialog.m_cmbInvoiceType.SelectedIndex = 2
                          dialog.m_dateInvoiceDate.Value = #12/15/2026#
                          CType(dialog.Controls("button1"), Button).PerformClick()
                      End Sub)
        ' The date is printed through the current culture's string form of a Date.
        Printed("*** E ARŞİV ***", "Fatura No: F7", "TCKN: 111", "VKN: 222", "Tarih: " & #12/15/2026#, "1) Elma 2 KG x 3,50 KDV %8 Dep 1 İnd 0.50 = 6.50")
    End Sub

    <Test>
    Public Sub InvoiceButton_Closed_SendsNothing()
        InvoiceButton(Sub(dialog) dialog.Close())
        ' Closing the dialog without confirming must print no invoice header.
        StringAssert.DoesNotContain("Fatura No", Journal())
    End Sub
End Class
