''' <summary>
''' Describes one barcode layout used when splitting scanned barcodes. Tipi selects whether the
''' number after the product code is a count or a weight. Bayrak is the prefix that identifies the
''' layout. UrunUzunlugu and MiktarUzunlugu give how many characters the product code and the
''' quantity field take. MdlMain.BarkodDuzenle walks the BarkodTipleri list and compares Bayrak, as
''' text, with the first two characters of a barcode. It then uses the two lengths to cut the
''' barcode into product code and quantity.
''' </summary>
Public Class BarkodTipi
    Public Enum Tip As Byte
        Agirlikli
        Adetli
    End Enum

    ''' <summary>
    ''' Barkod tipi, Adetli veya Ağırlıklı,
    ''' </summary>
    Private _tip As BarkodTipi.Tip
    Public Property Tipi() As BarkodTipi.Tip
        Get
            Return _tip
        End Get
        Set(ByVal value As BarkodTipi.Tip)
            _tip = value
        End Set
    End Property

    ''' <summary>
    ''' Barkod ayırca bayrak alanı ile başlıyorsa
    ''' </summary>
    Private _bayrak As Byte
    Public Property Bayrak() As Byte
        Get
            Return _bayrak
        End Get
        Set(ByVal value As Byte)
            _bayrak = value
        End Set
    End Property

    ''' <summary>
    ''' Barkod içindeki ürün kodu uzunluğu.
    ''' </summary>
    Private _urun As Byte
    Public Property UrunUzunlugu() As Byte
        Get
            Return _urun
        End Get
        Set(ByVal value As Byte)
            _urun = value
        End Set
    End Property

    ''' <summary>
    ''' Varsa, miktar alanı uzunluğu
    ''' </summary>
    Private _miktar As Byte
    Public Property MiktarUzunlugu() As Byte
        Get
            Return _miktar
        End Get
        Set(ByVal value As Byte)
            _miktar = value
        End Set
    End Property

    Public Sub New(ByVal barkodTipi As BarkodTipi.Tip, ByVal bayrak As Byte, ByVal urunUzunluk As Byte, ByVal miktarUzunluk As Byte)
        _tip = barkodTipi
        _bayrak = bayrak
        _urun = urunUzunluk
        _miktar = miktarUzunluk
    End Sub


End Class
