' The bridge between the page's messages and the shop's cash register (ÖKC), through its driver.
Public Class RstPairingClass
    ''' <summary>
    ''' Every register job goes through this one driver instance, and CihazEsleme reads pairing from
    ''' its Port.
    ''' </summary>
    Private ReadOnly okc As New Okc
    ''' <summary>
    ''' Each entry holds eight strings in SatisEkle's argument order. Gonder reads them by index, so
    ''' that order must be kept. Entries stay until SatisClear, so a second Gonder prints the same
    ''' lines again.
    ''' </summary>
    Private ReadOnly satislar As New List(Of String())
    ''' <summary>
    ''' Set only when a port answered, so a failed Esleme keeps the old value for Start. Before any
    ''' success it is Nothing, and Start then scans every port.
    ''' </summary>
    Private sonport As String
    Public urunbarkoduyazdir As Boolean
    Public Alt_Mesaj1Barkod, Alt_Mesaj2, Alt_Mesaj3, Alt_Mesaj4, Alt_Mesaj5 As String

    Public ReadOnly Property CihazEsleme As Boolean
        Get
            Return okc.Port IsNot Nothing
        End Get
    End Property

    ' An amount as the page sends it, with a dot or a comma.
    Private Shared Function Sayi(ByVal text As String) As Decimal
        ' Val reads the leading number and stops at the first other character. So "3,50" becomes
        ' 3.50, "0.50" stays 0.50, and text with no leading digits gives 0.
        Return CDec(Val(Replace(text, ",", ".")))
    End Function

    ' Pairs on port; an empty port tries each serial port of this machine until one answers.
    Public Function Esleme(ByVal port As String) As Boolean
        ' In VB, Nothing equals "", so a Nothing port also scans. With no serial ports the loop is
        ' skipped.
        For Each p In If(port = "", SerialPort.GetPortNames(), {port})
            If okc.Baglan(p) Then
                sonport = p
                Return True
            End If
        Next
        ' Reached when no candidate answered; the result is whatever the driver answers for
        ' Nothing.
        Return okc.Baglan(Nothing)
    End Function

    Public Sub Start()
        Esleme(sonport)
    End Sub

    Public Function Ping() As String
        Return okc.Durumu()
    End Function

    Public Sub SatisClear()
        satislar.Clear()
        Alt_Mesaj1Barkod = ""
        Alt_Mesaj2 = ""
        Alt_Mesaj3 = ""
        Alt_Mesaj4 = ""
        Alt_Mesaj5 = ""
    End Sub

    Public Sub SatisEkle(ByVal barkod As String, ByVal urunadi As String, ByVal miktar As String, ByVal birim As String, ByVal birimfiyat As String, ByVal kdv As String, ByVal departman As String, ByVal indirim As String)
        satislar.Add({barkod, urunadi, miktar, birim, birimfiyat, kdv, departman, indirim})
    End Sub

    ' Opens the document and prints the sale's lines; "" or the register's refusal.
    Private Function Gonder(ByVal tur As String, ByVal ParamArray baslik() As String) As String
        Dim ret = okc.BelgeAc(tur, baslik)
        For Each s In satislar
            ' The line amount is miktar × birimfiyat − indirim, rounded to 2 places: 2 × 3,50 −
            ' 0.50 = 6.50. After a refusal, the remaining lines are skipped and ret keeps that
            ' refusal.
            If ret = "" Then ret = okc.Satir(s(1) & " " & s(2) & " " & s(3) & " x " & s(4) & " KDV %" & s(5) & " Dep " & s(6) & " İnd " & s(7), Math.Round(Sayi(s(2)) * Sayi(s(4)) - Sayi(s(7)), 2))
            ' The product barcode follows its line only when the register accepted the line.
            If ret = "" AndAlso urunbarkoduyazdir Then okc.Barkod(s(0))
        Next
        ' The footer is assigned after BelgeAc and lines, even when ret holds a refusal, and each
        ' call overwrites the previous one.
        okc.AltBarkod = Alt_Mesaj1Barkod
        okc.AltMesaj = {Alt_Mesaj2, Alt_Mesaj3, Alt_Mesaj4, Alt_Mesaj5}
        Return ret
    End Function

    Public Function SatisGonder() As String
        Return Gonder("FİŞ")
    End Function

    ' faturaturu: 0 paper, 1 e-invoice, 2 e-archive, as faturaform lists them.
    Public Function FaturaSatisGonder(ByVal faturano As String, ByVal tckn As String, ByVal vkn As String, ByVal faturaturu As Integer, ByVal tarih As String) As String
        ' faturaturu indexes the array directly, so a value outside 0 to 2 throws
        ' IndexOutOfRangeException.
        Return Gonder({"KAĞIT FATURA", "E FATURA", "E ARŞİV"}(faturaturu), "Fatura No: " & faturano, "TCKN: " & tckn, "VKN: " & vkn, "Tarih: " & tarih)
    End Function

    Public Function Nakit(ByVal tutar As String) As Boolean
        Return okc.Ode("NAKİT", Sayi(tutar), "") = ""
    End Function

    Public Sub kredi(ByVal banka As String, ByVal taksit As String, ByVal tutar As String, ByVal aciklama As String)
        ' The driver's answer is dropped, so the caller cannot learn of a refused card payment.
        okc.Ode("KREDİ KARTI", Sayi(tutar), "Banka " & banka & " Taksit " & taksit & " " & aciklama)
    End Sub

    Public Sub DigerOdeme(ByVal tutar As String, ByVal tip As String, ByVal aciklama As String)
        okc.Ode("ÖDEME TİPİ " & tip, Sayi(tutar), aciklama)
    End Sub

    Public Function Satisiptal() As Boolean
        Return okc.BelgeIptal() = ""
    End Function

    Public Sub Satiriptal(ByVal satirno As String)
        ' A non-numeric satirno is read by Val as 0.
        okc.SatirIptal(Val(satirno))
    End Sub

    Public Function odemeiptali(ByVal odemeno As String) As Boolean
        Return okc.OdemeIptal(Val(odemeno)) = ""
    End Function

    ' A collection receipt for the customer's account, paid in cash.
    Public Function CariHesapTahsilat(ByVal musteri As String, ByVal tckn As String, ByVal vkn As String, ByVal belgeno As String, ByVal tarih As String, ByVal tutar As String) As Boolean
        ' Each step runs only when the previous one returned "". The one amount serves both the
        ' line and the cash payment, so the payment equals the document's total.
        Dim ret = okc.BelgeAc("TAHSİLAT FİŞİ", "Müşteri: " & musteri, "TCKN: " & tckn, "VKN: " & vkn, "Belge No: " & belgeno, "Tarih: " & tarih)
        If ret = "" Then ret = okc.Satir("Cari hesap tahsilatı", Sayi(tutar))
        If ret = "" Then ret = okc.Ode("NAKİT", Sayi(tutar), "")
        Return ret = ""
    End Function

    Public Sub Okcislem(ByVal sifre As String, ByVal islem As String, ByVal kasiyer As String)
        okc.Rapor(sifre, islem, kasiyer)
    End Sub

    Public Sub CekmeceAc()
        okc.CekmeceAc()
    End Sub
End Class
