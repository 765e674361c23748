' Stand-in for the shop's cash register (ÖKC) and its maker's driver, which cannot be had here.
' It answers only on the port OKC_PORT (default COM1), prints each line into the journal file
' OKC_JOURNAL (default okc-journal.txt), keeps one open document and the day's totals, and
' answers each job with "" or the text of its refusal, which it also prints as HATA.
Public Class Okc
    Public Port As String
    Public AltBarkod As String
    Public AltMesaj As String() = {}
    Private belge As String
    Private ReadOnly satirlar As New List(Of Decimal?)
    Private ReadOnly odemeler As New List(Of Decimal?)
    Private gunsayisi As Integer
    Private guntoplam As Decimal

    Private Shared Function Ayar(ByVal name As String, ByVal value As String) As String
        Return If(Environment.GetEnvironmentVariable(name), value)
    End Function

    Private Shared Function F(ByVal tutar As Decimal?) As String
        Return tutar.Value.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Sub Yaz(ByVal ParamArray text() As String)
        IO.File.AppendAllLines(Ayar("OKC_JOURNAL", "okc-journal.txt"), text)
    End Sub

    Public Sub Barkod(ByVal kod As String)
        If kod <> "" Then Yaz("BARKOD " & kod)
    End Sub

    ' "" when paired, with a document open as acik asks (any if Nothing), and hatasi is ""; else the refusal.
    Private Function Durum(ByVal acik As Boolean?, Optional ByVal hatasi As String = "") As String
        If Port Is Nothing Then
            hatasi = "ÖKC eşlenmedi"
        ElseIf acik.HasValue AndAlso acik.Value <> (belge IsNot Nothing) Then
            hatasi = If(acik.Value, "Açık belge yok", "Açık belge var")
        End If
        If hatasi <> "" Then Yaz("HATA: " & hatasi)
        Return hatasi
    End Function

    Public Function Baglan(ByVal port As String) As Boolean
        Me.Port = If(port = Ayar("OKC_PORT", "COM1"), port, Nothing)
        Return Me.Port IsNot Nothing
    End Function

    Public Function Durumu() As String
        If Port Is Nothing Then Return "ÖKC eşlenmedi"
        Return "ÖKC " & Port & ": açık belge " & If(belge, "yok")
    End Function

    Public Function BelgeAc(ByVal tur As String, ByVal ParamArray baslik() As String) As String
        Dim ret = Durum(False)
        If ret <> "" Then Return ret
        belge = tur
        satirlar.Clear()
        odemeler.Clear()
        AltBarkod = ""
        AltMesaj = {}
        Yaz("*** " & tur & " ***")
        Yaz(baslik)
        Return ""
    End Function

    Public Function Satir(ByVal text As String, ByVal tutar As Decimal) As String
        Dim ret = Durum(True)
        If ret <> "" Then Return ret
        satirlar.Add(tutar)
        Yaz(satirlar.Count & ") " & text & " = " & F(tutar))
        Return ""
    End Function

    ' Voids line or payment no of the open document, printed after its number as numara prints it.
    Private Function Iptal(ByVal liste As List(Of Decimal?), ByVal no As Integer, ByVal numara As String, ByVal ad As String) As String
        Dim ret = Durum(True, If(no >= 1 AndAlso no <= liste.Count AndAlso liste(no - 1).HasValue, "", no & " nolu " & ad & " yok"))
        If ret <> "" Then Return ret
        Yaz(no & numara & " İPTAL -" & F(liste(no - 1)))
        liste(no - 1) = Nothing
        Return ""
    End Function

    Public Function SatirIptal(ByVal no As Integer) As String
        Return Iptal(satirlar, no, ")", "satır")
    End Function

    ' A payment; the document closes, with change and footer, once the payments reach its total.
    Public Function Ode(ByVal tur As String, ByVal tutar As Decimal, ByVal aciklama As String) As String
        Dim ret = Durum(True, If(satirlar.Any(Function(s) s.HasValue), "", "Belgede satır yok"))
        If ret <> "" Then Return ret
        odemeler.Add(tutar)
        Yaz(odemeler.Count & ". ödeme " & tur & " " & aciklama & " = " & F(tutar))
        Dim toplam = satirlar.Sum(), odenen = odemeler.Sum()
        If odenen >= toplam Then
            Yaz("TOPLAM " & F(toplam), "PARA ÜSTÜ " & F(odenen - toplam))
            Barkod(AltBarkod)
            Yaz(AltMesaj.Where(Function(m) m <> "").ToArray())
            Yaz("*** BELGE SONU ***")
            gunsayisi += 1
            guntoplam += toplam
            belge = Nothing
        End If
        Return ""
    End Function

    Public Function OdemeIptal(ByVal no As Integer) As String
        Return Iptal(odemeler, no, ". ödeme", "ödeme")
    End Function

    Public Function BelgeIptal() As String
        Dim ret = Durum(True)
        If ret = "" Then Yaz("*** " & belge & " İPTAL ***") : belge = Nothing
        Return ret
    End Function

    ' X prints the day's report; Z prints it and closes the day. Both behind the manager password.
    Public Function Rapor(ByVal sifre As String, ByVal tur As String, ByVal kasiyer As String) As String
        Dim ret = Durum(False, If(sifre <> Ayar("OKC_SIFRE", "1234"), "Şifre hatalı", If(tur = "X" Or tur = "Z", "", tur & " raporu yok")))
        If ret <> "" Then Return ret
        Yaz("*** " & tur & " RAPORU ***", "Kasiyer: " & kasiyer, "Belge sayısı: " & gunsayisi, "Toplam: " & F(guntoplam))
        If tur = "Z" Then gunsayisi = 0 : guntoplam = 0 : Yaz("*** GÜN SONU ***")
        Return ""
    End Function

    Public Function CekmeceAc() As String
        Dim ret = Durum(Nothing)
        If ret = "" Then Yaz("ÇEKMECE AÇILDI")
        Return ret
    End Function
End Class
