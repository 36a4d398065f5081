Imports System.Drawing
Imports System.Xml

''' <summary>
''' Klasa za spremanje opcija
''' </summary>
Public Class Opcije
#Region "Properties"
    ''' <summary>
    ''' Each panel size is saved as "width;height". On load it is replaced only when the stored text
    ''' splits into exactly two parts, so a missing attribute or a value with the wrong number of
    ''' parts leaves this initial size in place.
    ''' </summary>
    Private _PanLokoLijevo As Size = New Size(3, 300)
    Private _PanNalLijevo As Size = New Size(4, 635)
    Private _PanNalGore As Size = New Size(635, 4)
    Private _PanLokoGore As Size = New Size(420, 4)
    Private _PanNalDesno As Size = New Size(4, 300)
    Private _PanLokoDesno As Size = New Size(4, 300)
    ''' <summary>
    ''' FarbanjeMode starts at 4 and its setter accepts any byte. If the stored attribute cannot be
    ''' converted to Byte, the load sets it to 0, while a missing attribute keeps the 4.
    ''' </summary>
    Private _FarbanjeMode As Byte = 4
    ''' <summary>
    ''' Borders is the only flag whose load fallback is 1, the same as its initial value, so borders
    ''' stay on whenever the stored value cannot be read.
    ''' </summary>
    Private _Borders As Byte = 1
    ''' <summary>
    ''' _Docking and _TDocking have no initializer, so both start at 0 and Docking reads False until
    ''' the file or a setter changes them.
    ''' </summary>
    Private _Docking As Byte
    Private _TDocking As Integer
    ''' <summary>
    ''' These flags are exposed as Boolean properties whose getters return True only for exactly 1,
    ''' so any other stored byte, for example 2, reads as False.
    ''' </summary>
    Private _popisnlgVer As Byte = 1
    Private _popisnlgHor As Byte = 1
    Private _z As Byte = 1
    Private _TipTool As Byte = 1
    Private _GrafVrijednostiKursora As Byte = 1
    ''' <summary>
    ''' Dock settings are plain integers that are saved and loaded unchanged. _toolLokoFilterDock
    ''' has no initializer, but it also starts at 0 like the others.
    ''' </summary>
    Private _ToolNalogDock As Integer = 0
    Private _ToolNalogFilterDock As Integer = 0
    Private _toolLokoFilterDock As Integer
    Private _toolPodaciDock As Integer = 0
    Private _ToolLokoDock As Integer = 0
    ''' <summary>
    ''' These default colors are also the fallbacks used by UcitajSetings when the stored "A;R;G;B"
    ''' text does not have four parts or a component cannot be used.
    ''' </summary>
    Private _BojaDnevnice As Color = Color.Yellow
    Private _BojaKm As Color = Color.Red
    Private _BojaPredujam As Color = Color.Orange
    Private _InoRowBack As Color = SystemColors.Info
    Private _BojaPrijevoz As Color = Color.Green
    Private _BojaUkupno As Color = Color.Blue
    Private _BojaOstalo As Color = Color.Crimson
    Private _Boja1 As Color = Color.Gold
    Private _Boja2 As Color = Color.Yellow
    ''' <summary>
    ''' RacunajMinute starts at 1. An unreadable stored value resets it to 0, while a missing
    ''' attribute keeps the 1.
    ''' </summary>
    Private _RacunajMinute As Byte = 1
    ''' <summary>
    ''' Both paths start empty. They pass through FormatXml when saved, so characters such as &amp;
    ''' or quotes in a folder name cannot break the attribute.
    ''' </summary>
    Private _BackupPath As String = String.Empty
    Private _SpremanjePdfPath As String = String.Empty
    ''' <summary>
    ''' These three flags are read by getters that test for 0, so any nonzero byte from the file
    ''' reads as True, unlike the flags above that require exactly 1.
    ''' </summary>
    Private _AutoProvjeraNalogDatumDjelatnik As Byte = 1
    Private _AutoProvjeraRacunDnevnica As Byte = 1
    Private _NalogIspisInozemneDnevnice As Byte = 0
    ''' <summary>
    ''' The logo dimensions are Decimal in memory but are saved with Decimal.ToOACurrency, which
    ''' scales by 10,000 into a whole number, so 6 is written as 60000 and 2.5 as 25000.
    ''' </summary>
    Private _LogoSirina As Decimal = 6
    Private _LogoVisina As Decimal = 3
    ''' <summary>
    ''' AutoLogoSize and ZaglavljeLogoAlign are exposed as raw bytes, so callers must keep to
    ''' whatever values the printing code expects. Nothing here checks the range.
    ''' </summary>
    Private _AutoLogoSize As Byte = 1
    Private _ZaglavljeLogoAlign As Byte = 0
    ''' <summary>
    ''' 1 ako je onda ispisuj ako je 0 onda ne
    ''' </summary>
    Private _AutoIspisIznosiRacun As Byte
    ''' <summary>
    ''' 1 ako je onda ispisuj ako je 0 onda ne
    ''' </summary>
    Private _AutoIspisDatumNalog As Byte
    ''' <summary>
    ''' InozemniIspisProracun starts at 1. Its getter treats any nonzero byte as True.
    ''' </summary>
    Private _InozemniIspisProracun As Byte = 1
    ''' <summary>
    ''' osnovna valuta, kod promjene se zapisuje u xml datoteku
    ''' </summary>
    Public Property ValutaOsnovna() As String
        Get
            Return _ValutaOsnovna
        End Get
        Set(ByVal value As String)
            _ValutaOsnovna = value
            ' The field is assigned before SpremiSettings runs because the save reads the fields,
            ' not the value argument. Reversing the order would write the old value to the file.
            SpremiSettings()
        End Set
    End Property
    ''' <summary>
    ''' The default is the currency symbol of the culture that is current when the instance is
    ''' created. It is replaced only if config.xml holds a ValutaOsnovna attribute.
    ''' </summary>
    Private _ValutaOsnovna As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol

    ''' <summary>
    ''' u promjenjivu se zapisuje vrijednost True ako je 1 a False ako je 0
    ''' </summary>
    Public Property AutoProvjeraNalogDatumDjelatnik() As Boolean
        Get
            ' Any nonzero byte counts as True here, so a hand-edited value of 2 in the file still
            ' enables the check.
            If _AutoProvjeraNalogDatumDjelatnik = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The Boolean is stored back as exactly 1 or 0, so the file written by the following
            ' save always holds one of those two values for this flag.
            If value = True Then
                _AutoProvjeraNalogDatumDjelatnik = 1
            Else
                _AutoProvjeraNalogDatumDjelatnik = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' 1 true / 0 false u xml
    ''' </summary>
    Public Property AutoProvjeraRacunDnevnica() As Boolean
        Get
            ' Like the previous flag, this one reads as True for any nonzero stored byte.
            If _AutoProvjeraRacunDnevnica = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _AutoProvjeraRacunDnevnica = 1
            Else
                _AutoProvjeraRacunDnevnica = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' u promjenjivu se upisuje false ako je zapisana vrijednost 0 u xml a true ako je zapisana vrijednost 1
    ''' </summary>
    Public Property NalogIspisInozemneDnevnice() As Boolean
        Get
            ' Here too, only 0 gives False.
            If _NalogIspisInozemneDnevnice = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _NalogIspisInozemneDnevnice = 1
            Else
                _NalogIspisInozemneDnevnice = 0
            End If
            Me.SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Pozicioniranje loga u ispisu putnog naloga
    ''' </summary>
    Public Property ZaglavljeLogoAlign() As Byte
        Get
            Return _ZaglavljeLogoAlign
        End Get
        Set(ByVal value As Byte)
            ' The byte is stored unchanged, so callers decide what each alignment number means.
            _ZaglavljeLogoAlign = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' 1 True 0 False Namjestanje automatske velicine loga za putni nalog
    ''' </summary>
    Public Property AutoLogoSize() As Byte
        Get
            Return _AutoLogoSize
        End Get
        Set(ByVal value As Byte)
            ' Stored as a raw byte rather than a Boolean, so a caller may write values other than
            ' 0 and 1, and those are saved unchanged.
            _AutoLogoSize = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' sirina logotipa u putnom nalogu
    ''' </summary>
    Public Property LogoSirina() As Decimal
        Get
            Return _LogoSirina
        End Get
        Set(ByVal value As Decimal)
            ' Any Decimal is accepted here. It is converted to OLE currency only when
            ' SpremiSettings builds the file.
            _LogoSirina = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' visina logotipa u putnom nalogu
    ''' </summary>
    Public Property LogoVisina() As Decimal
        Get
            Return _LogoVisina
        End Get
        Set(ByVal value As Decimal)
            ' Saved the same way as LogoSirina, so 3 is written as 30000.
            _LogoVisina = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Auto ispis datum na nalogu, 1 ispisuje datum na nalogu a 0 se ne ispisuje
    ''' </summary>
    Public Property AutoIspisDatumNalog() As Byte
        Get
            ' Unlike the Boolean flags, this property hands out the raw byte, so callers compare
            ' it with 1 themselves.
            Return _AutoIspisDatumNalog
        End Get
        Set(ByVal value As Byte)
            _AutoIspisDatumNalog = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Boolean Auto ispis iznosi na racunu 1, true, auto ispis, 0 false ne
    ''' </summary>
    Public Property AutoIspisIznosiRacun() As Boolean
        Get
            ' Only exactly 1 gives True. The field has no initializer, so the getter returns False
            ' until the file or the setter stores 1.
            If _AutoIspisIznosiRacun = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _AutoIspisIznosiRacun = 1
            Else
                _AutoIspisIznosiRacun = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Location of backup file/files
    ''' </summary>
    Public Property BackupPath() As String
        Get
            Return _BackupPath
        End Get
        Set(ByVal value As String)
            ' The path is stored as given. FormatXml escapes it when it is written, and
            ' XmlAttribute.InnerText unescapes it again on load, so it comes back unchanged.
            _BackupPath = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Put u koji se spremaju pdf datoteke
    ''' </summary>
    Public Property SpremanjePdfPath() As String
        Get
            Return _SpremanjePdfPath
        End Get
        Set(ByVal value As String)
            _SpremanjePdfPath = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' unosenje vremena u minutama na nalogu
    ''' </summary>
    ''' <value>1 true 0 false</value>
    Public Property RacunajMinute() As Boolean
        Get
            ' Any nonzero stored byte means minutes are counted.
            If _RacunajMinute = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _RacunajMinute = 1
            Else
                _RacunajMinute = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Boja2 u promjenjivu se upisuje rezultat u promjenjivu _Boja2
    ''' </summary>
    Public Property Boja2() As Color
        Get
            Return _Boja2
        End Get
        Set(ByVal value As Color)
            ' Color is a structure, so the stored value is a copy. Changing the caller's variable
            ' later does not affect this option.
            _Boja2 = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Boja1 definiranje boje brojki na grafu (Graf na lokomotivi)
    ''' </summary>
    Public Property Boja1() As Color
        Get
            Return _Boja1
        End Get
        Set(ByVal value As Color)
            ' The four A, R, G and B components are saved separately and rebuilt with
            ' Color.FromArgb on load, so alpha survives the round trip.
            _Boja1 = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju kod drugih i bilo kojih iznosa pod sredstvima na obrascu putnog naloga
    ''' </summary>
    Public Property BojaOstalo() As Color
        Get
            Return _BojaOstalo
        End Get
        Set(ByVal value As Color)
            _BojaOstalo = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju kod ukupnog iznosa pod sredstvima na obrascu putnog naloga
    ''' </summary>
    Public Property BojaUkupno() As Color
        Get
            Return _BojaUkupno
        End Get
        Set(ByVal value As Color)
            ' Each color setter triggers a full rewrite of config.xml, so setting several colors
            ' in a row writes the file once per color.
            _BojaUkupno = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju kod prijevoznih troskova na obrascu putog naloga
    ''' </summary>
    Public Property BojaPrijevoz() As Color
        Get
            Return _BojaPrijevoz
        End Get
        Set(ByVal value As Color)
            _BojaPrijevoz = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju pozadine inoredova pod sredstvima na obrascu putog naloga
    ''' </summary>
    Public Property InoRowBack() As Color
        Get
            Return _InoRowBack
        End Get
        Set(ByVal value As Color)
            ' The default, SystemColors.Info, is saved as its current A;R;G;B numbers. After one
            ' save it no longer follows later changes to the system color.
            _InoRowBack = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju unosa predujam na obrascu putog naloga
    ''' </summary>
    Public Property BojaPredujam() As Color
        Get
            Return _BojaPredujam
        End Get
        Set(ByVal value As Color)
            _BojaPredujam = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju unosa kilometara na obrascu putog naloga
    ''' </summary>
    Public Property BojaKm() As Color
        Get
            Return _BojaKm
        End Get
        Set(ByVal value As Color)
            _BojaKm = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira boju unosa dnevnica na obrascu putog naloga
    ''' </summary>
    Public Property BojaDnevnice() As Color
        Get
            Return _BojaDnevnice
        End Get
        Set(ByVal value As Color)
            _BojaDnevnice = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira dock menu
    ''' </summary>
    Public Property ToolLokoDock() As Integer
        Get
            Return _ToolLokoDock
        End Get
        Set(ByVal value As Integer)
            ' The integer is saved and loaded unchanged. If the stored text cannot be converted to
            ' Integer, the load falls back to 0.
            _ToolLokoDock = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira dock menu
    ''' </summary>
    Public Property toolPodaciDock() As Integer
        Get
            Return _toolPodaciDock
        End Get
        Set(ByVal value As Integer)
            _toolPodaciDock = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira dock menu
    ''' </summary>
    Public Property toolLokoFilterDock() As Integer
        Get
            Return _toolLokoFilterDock
        End Get
        Set(ByVal value As Integer)
            _toolLokoFilterDock = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira dock menu
    ''' </summary>
    Public Property ToolNalogFilterDock() As Integer
        Get
            Return _ToolNalogFilterDock
        End Get
        Set(ByVal value As Integer)
            _ToolNalogFilterDock = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira dock menu
    ''' </summary>
    Public Property ToolNalogDock() As Integer
        Get
            Return _ToolNalogDock
        End Get
        Set(ByVal value As Integer)
            _ToolNalogDock = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira da li se vrijednosti grafa ispisuju kao simboli na stranici
    ''' </summary>
    ''' <returns>Boolean true false</returns>
    Public Property GrafVrijednostiKursora() As Boolean
        Get
            ' Only exactly 1 enables this option.
            If _GrafVrijednostiKursora = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _GrafVrijednostiKursora = 1
            Else
                _GrafVrijednostiKursora = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' _TipTool 1 je True ostalo je False
    ''' </summary>
    Public Property TipTool() As Boolean
        Get
            ' Only exactly 1 enables this option, so a stored 2 disables it.
            If _TipTool = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _TipTool = 1
            Else
                _TipTool = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' lokomotiva grafik vrijednosti
    ''' </summary>
    Public Property Z() As Boolean
        Get
            ' Uses the same 1-only rule as the other graph flags. It is saved under the attribute
            ' name "Z" from the field _z.
            If _z = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _z = 1
            Else
                _z = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' ispis popisa vozila tj putnih nalog u vodoravan  naziv
    ''' </summary>
    ''' <returns>1 true 0 false</returns>
    Public Property popisnlgHor() As Boolean
        Get
            ' popisnlgHor and popisnlgVer are independent bytes. Nothing here keeps them from
            ' being both 1 or both 0.
            If _popisnlgHor = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _popisnlgHor = 1
            Else
                _popisnlgHor = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' ispis popisa vozila tj putnih nalog u okomit naziv
    ''' </summary>
    ''' <returns>1 true 0 false</returns>
    Public Property popisnlgVer() As Boolean
        Get
            If _popisnlgVer = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _popisnlgVer = 1
            Else
                _popisnlgVer = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' definira koji tip dockinga je odabran u Main Setup form
    ''' </summary>
    ''' <value>Integer</value>
    Public Property TDocking() As Integer
        Get
            ' The integer is kept as given and saved unchanged. On load, an unconvertible value
            ' resets it to 0.
            Return _TDocking
        End Get
        Set(ByVal value As Integer)
            _TDocking = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' vraca vrijednost True ako je docking 1, u suprotnom False
    ''' </summary>
    Public Property Docking() As Boolean
        Get
            ' Only exactly 1 means docking is on. The field starts at 0.
            If _Docking = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _Docking = 1
            Else
                _Docking = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' vraca vrijednost True ako je borders 1, u suprotnom False
    ''' </summary>
    Public Property Borders() As Boolean
        Get
            If _Borders = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _Borders = 1
            Else
                _Borders = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Mod farbanja, defaultni mod je 4
    ''' </summary>
    Public Property FarbanjeMode() As Byte
        Get
            Return _FarbanjeMode
        End Get
        Set(ByVal value As Byte)
            ' Any byte is accepted and saved as is.
            _FarbanjeMode = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dodana opcija da mozemo vidjeti inozemni ili domaci proracun pri unosu/izmjeni putnog naloga u bazu.
    ''' 0 false, ostalo true ispis inoproracuna
    ''' </summary>
    Public Property InozemniIspisProracun() As Boolean
        Get
            ' Any nonzero stored byte shows the foreign calculation.
            If _InozemniIspisProracun = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _InozemniIspisProracun = 1
            Else
                _InozemniIspisProracun = 0
            End If
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanLokoDesno
    ''' </summary>
    Public Property PanLokoDesno() As Size
        Get
            ' Size is a structure, so callers get a copy. Changing Width on the returned value
            ' neither updates the option nor saves; a whole new Size must be assigned.
            Return _PanLokoDesno
        End Get
        Set(ByVal value As Size)
            _PanLokoDesno = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanNal Desno
    ''' </summary>
    Public Property PanNalDesno() As Size
        Get
            Return _PanNalDesno
        End Get
        Set(ByVal value As Size)
            _PanNalDesno = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanNalGore
    ''' </summary>
    Public Property PanNalGore() As Size
        Get
            Return _PanNalGore
        End Get
        Set(ByVal value As Size)
            _PanNalGore = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanLokoGore
    ''' </summary>
    Public Property PanLokoGore() As Size
        Get
            Return _PanLokoGore
        End Get
        Set(ByVal value As Size)
            _PanLokoGore = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanNalLijevo
    ''' </summary>
    Public Property PanNalLijevo() As Size
        Get
            Return _PanNalLijevo
        End Get
        Set(ByVal value As Size)
            _PanNalLijevo = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' dimenzije forme PanLokoLijevo
    ''' </summary>
    Public Property PanLokoLijevo() As Size
        Get
            Return _PanLokoLijevo
        End Get
        Set(ByVal value As Size)
            ' As with the other panel sizes, the new Size is saved immediately as "width;height".
            _PanLokoLijevo = value
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' Auto ispis u roku od tri dana
    ''' </summary>
    Public Property AutoIspisUrokuTriDana() As Byte
        Get
            Return _AutoIspisUrokuTriDana
        End Get
        Set(ByVal value As Byte)
            ' This setter does not call SpremiSettings, so the new value reaches config.xml only
            ' when another setter next triggers a save.
            _AutoIspisUrokuTriDana = value
        End Set
    End Property
    ''' <summary>
    ''' Auto ispis u roku od tri dana
    ''' </summary>
    Private _AutoIspisUrokuTriDana As Byte = 1
    ''' <summary>
    ''' Prazna ako nema zadace da ispise u napomene
    ''' </summary>
    ''' <value>tekst koji se ispisuje na nalogu sa zadacom</value>
    Public Property NalogSaZadacomTekst() As String
        Get
            ' The initial text is also the value used when reading the stored attribute fails. An
            ' empty stored attribute loads as an empty string.
            Return _NalogSaZadacomTekst
        End Get
        Set(ByVal value As String)
            ' Like AutoIspisUrokuTriDana, this setter does not save. The text is written to the
            ' file only with the next save caused by another property.
            _NalogSaZadacomTekst = value
        End Set
    End Property
    ''' <summary>
    ''' Prazna ako nema zadace da ispise u napomene
    ''' </summary>
    Private _NalogSaZadacomTekst As String = "sa zadaćom "

    ''' <summary>
    ''' 1 = true 0 = false auto ispis
    ''' </summary>
    Public Property AutoIspisPregledaoBlagajnik() As Byte
        Get
            Return _AutoIspisPregledaoBlagajnik
        End Get
        Set(ByVal value As Byte)
            ' This setter does not save either. The byte is written out only when another
            ' property's setter calls SpremiSettings.
            _AutoIspisPregledaoBlagajnik = value
        End Set
    End Property
    ''' <summary>
    ''' 1 = true 0 = false auto ispis
    ''' </summary>
    Private _AutoIspisPregledaoBlagajnik As Byte = 1

    ''' <summary>
    ''' The text is escaped through FormatXml when saved. Like the three properties just above it,
    ''' it is persisted only by a save triggered elsewhere.
    ''' </summary>
    Public Property AutoIspisPregledaoBlagajnikTekst() As String
        Get
            Return _AutoIspisPregledaoBlagajnikTekst
        End Get
        Set(ByVal value As String)
            _AutoIspisPregledaoBlagajnikTekst = value
        End Set
    End Property
    ''' <summary>
    ''' Starts empty. UcitajSetings also resets it to empty if reading the attribute fails.
    ''' </summary>
    Private _AutoIspisPregledaoBlagajnikTekst As String = String.Empty
#End Region

#Region "Private Fields"

    ''' <summary>
    ''' mAppPath is the folder that holds config.xml. Both the save and the load append
    ''' "\config.xml" to it directly.
    ''' </summary>
    Private mAppPath As String
    ''' <summary>
    ''' XMLDOK is created in the constructor and shared by loading and saving. Any setter that saves
    ''' depends on it already existing.
    ''' </summary>
    Private XMLDOK As XmlDocument
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Escapes text so it can sit inside a double-quoted XML attribute. A Nothing argument returns
    ''' an empty string, so it never returns Nothing.
    ''' </summary>
    Public Function FormatXml(ByVal tekst As String) As String

        If Not tekst Is Nothing Then
            ' "&" must be replaced first, otherwise the "&" inside the later "&lt;" etc. would be
            ' escaped again; "A&B<" becomes "A&amp;B&lt;". Apostrophes are left alone because
            ' every attribute is written inside double quotes.
            Return tekst.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End If

        ' Reached only for a Nothing argument. The empty result keeps the attribute present with
        ' an empty value.
        Return String.Empty
    End Function
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Writes every option to mAppPath\config.xml as attributes of a single Opcije element under
    ''' root. Each call rebuilds the file from all fields rather than changing one attribute, so the
    ''' file always matches the whole in-memory state.
    ''' </summary>
    Private Function SpremiSettings() As Byte
        ' The XML is built as text instead of through XmlDocument nodes, so every string value
        ' must pass through FormatXml to keep the document well-formed.
        Dim xmlSettings As New System.Text.StringBuilder
        xmlSettings.AppendLine("<?xml version=""1.0"" standalone=""yes""?>")
        xmlSettings.AppendLine("<root>")
        ' Each attribute name here must match a Case label in UcitajSetings exactly, including
        ' case. A name that differs is silently ignored on load, and the field keeps its default.
        ' Colors are written in A;R;G;B order to match the Color.FromArgb(a, r, g, b) call on
        ' load.
        xmlSettings.AppendLine("<Opcije" & _
                               " PanNalLijevo=""" & _PanNalLijevo.Width.ToString & ";" & _PanNalLijevo.Height.ToString & """" & _
                               " AutoIspisUrokuTriDana=""" & _AutoIspisUrokuTriDana.ToString & """" & _
                               " AutoIspisPregledaoBlagajnik=""" & _AutoIspisPregledaoBlagajnik.ToString & """" & _
                               " NalogSaZadacomTekst=""" & FormatXml(_NalogSaZadacomTekst) & """" & _
                               " AutoIspisPregledaoBlagajnikTekst=""" & FormatXml(_AutoIspisPregledaoBlagajnikTekst) & """" & _
                               " ValutaOsnovna=""" & FormatXml(_ValutaOsnovna) & """" & _
                               " AutoLogoSize=""" & _AutoLogoSize.ToString & """" & _
                               " AutoProvjeraNalogDatumDjelatnik=""" & _AutoProvjeraNalogDatumDjelatnik.ToString & """" & _
                               " AutoProvjeraRacunDnevnica=""" & _AutoProvjeraRacunDnevnica.ToString & """" & _
                               " NalogIspisInozemneDnevnice=""" & _NalogIspisInozemneDnevnice.ToString & """" & _
                               " ZaglavljeLogoAlign=""" & _ZaglavljeLogoAlign.ToString & """" & _
                               " LogoVisina=""" & Decimal.ToOACurrency(_LogoVisina).ToString & """" & _
                               " LogoSirina=""" & Decimal.ToOACurrency(_LogoSirina).ToString & """" & _
                               " AutoIspisIznosiRacun=""" & _AutoIspisIznosiRacun.ToString & """" & _
                               " AutoIspisDatumNalog=""" & _AutoIspisDatumNalog.ToString & """" & _
                               " PanLokoLijevo=""" & _PanLokoLijevo.Width.ToString & ";" & _PanLokoLijevo.Height.ToString & """" & _
                               " PanLokoGore=""" & _PanLokoGore.Width.ToString & ";" & _PanLokoGore.Height.ToString & """" & _
                               " PanNalGore=""" & _PanNalGore.Width.ToString & ";" & _PanNalGore.Height.ToString & """" & _
                               " PanNalDesno=""" & _PanNalDesno.Width.ToString & ";" & _PanNalDesno.Height.ToString & """" & _
                               " InozemniIspisProracun=""" & _InozemniIspisProracun.ToString & """" & _
                               " PanLokoDesno=""" & _PanLokoDesno.Width.ToString & ";" & _PanLokoDesno.Height.ToString & """" & _
                               " FarbanjeMode=""" & _FarbanjeMode.ToString & """" & _
                               " Borders=""" & _Borders.ToString & """" & _
                               " Docking=""" & _Docking.ToString & """" & _
                               " popisnlgVer=""" & _popisnlgVer.ToString & """" & _
                               " popisnlgHor=""" & _popisnlgHor.ToString & """" & _
                               " Z=""" & _z.ToString & """" & _
                               " TipTool=""" & _TipTool.ToString & """" & _
                               " GrafVrijednostiKursora=""" & _GrafVrijednostiKursora.ToString & """" & _
                               " ToolNalogDock=""" & _ToolNalogDock.ToString & """" & _
                               " ToolNalogFilterDock=""" & _ToolNalogFilterDock.ToString & """" & _
                               " toolLokoFilterDock=""" & _toolLokoFilterDock.ToString & """" & _
                               " toolPodaciDock=""" & _toolPodaciDock.ToString & """" & _
                               " ToolLokoDock=""" & _ToolLokoDock.ToString & """" & _
                               " SpremanjePdfPath=""" & FormatXml(_SpremanjePdfPath.ToString) & """" & _
                               " BackupPath=""" & FormatXml(_BackupPath.ToString) & """" & _
                               " BojaDnevnice=""" & _BojaDnevnice.A.ToString & ";" & _BojaDnevnice.R.ToString & ";" & _BojaDnevnice.G.ToString & ";" & _BojaDnevnice.B.ToString & """" & _
                               " BojaKm=""" & _BojaKm.A.ToString & ";" & _BojaKm.R.ToString & ";" & _BojaKm.G.ToString & ";" & _BojaKm.B.ToString & """" & _
                               " BojaPredujam=""" & _BojaPredujam.A.ToString & ";" & _BojaPredujam.R.ToString & ";" & _BojaPredujam.G.ToString & ";" & _BojaPredujam.B.ToString & """" & _
                               " InoRowBack=""" & _InoRowBack.A.ToString & ";" & _InoRowBack.R.ToString & ";" & _InoRowBack.G.ToString & ";" & _InoRowBack.B.ToString & """" & _
                               " BojaPrijevoz=""" & _BojaPrijevoz.A.ToString & ";" & _BojaPrijevoz.R.ToString & ";" & _BojaPrijevoz.G.ToString & ";" & _BojaPrijevoz.B.ToString & """" & _
                               " BojaUkupno=""" & _BojaUkupno.A.ToString & ";" & _BojaUkupno.R.ToString & ";" & _BojaUkupno.G.ToString & ";" & _BojaUkupno.B.ToString & """" & _
                               " BojaOstalo=""" & _BojaOstalo.A.ToString & ";" & _BojaOstalo.R.ToString & ";" & _BojaOstalo.G.ToString & ";" & _BojaOstalo.B.ToString & """" & _
                               " Boja2=""" & _Boja2.A.ToString & ";" & _Boja2.R.ToString & ";" & _Boja2.G.ToString & ";" & _Boja2.B.ToString & """" & _
                               " Boja1=""" & _Boja1.A.ToString & ";" & _Boja1.R.ToString & ";" & _Boja1.G.ToString & ";" & _Boja1.B.ToString & """" & _
                               " RacunajMinute=""" & _RacunajMinute.ToString & """" & _
                               " TDocking=""" & _TDocking.ToString & """" & _
                               " />")
        ' Only one Opcije element is written. The loader reads only root's first child, so any
        ' further elements would be ignored.
        xmlSettings.AppendLine("</root>")

        ' Parsing the built text through LoadXml rejects text that is not well-formed before the
        ' file is touched. That XmlException, like any file error from Save, is not caught here,
        ' so it surfaces in the property setter that triggered the save.
        XMLDOK.LoadXml(xmlSettings.ToString())
        ' Save replaces the whole file each time. The folder in mAppPath must exist and be
        ' writable, or the calling setter throws after the field has already changed.
        XMLDOK.Save(mAppPath & "\config.xml")
    End Function
    ''' <summary>
    ''' Ucitava konfiguraciju iz xml fajla
    ''' </summary>
    Private Function UcitajSetings() As Byte

        ' When the file does not exist, every field keeps its initializer. The file is first
        ' created by the first setter that saves.
        If IO.File.Exists(mAppPath & "\config.xml") Then

            Try
                ' Any failure from here on, whether a locked file, malformed XML or a missing
                ' node, lands in the outer Catch and ends the load silently.
                XMLDOK.Load(mAppPath & "\config.xml")
                ' ChildNodes(0) of the document is the XML declaration and ChildNodes(1) is root;
                ' root's first child is Opcije. This works because XmlDocument drops
                ' whitespace-only text by default, so the line breaks written by AppendLine are
                ' not nodes. A file without the declaration would fail at this index.
                Dim nNod As XmlNode = XMLDOK.ChildNodes(1).ChildNodes(0)

                ' Attributes are matched by name, so their order in the file does not matter.
                ' Unknown names fall through the Select Case and are ignored.
                For Each xAttr As XmlNode In nNod.Attributes
                    Select Case xAttr.Name
                        Case "AutoIspisPregledaoBlagajnikTekst"
                            Try
                                ' InnerText returns the attribute value with entities resolved,
                                ' which undoes FormatXml, for example "A&amp;B" becomes "A&B".
                                _AutoIspisPregledaoBlagajnikTekst = xAttr.InnerText
                            Catch ex As Exception
                                _AutoIspisPregledaoBlagajnikTekst = String.Empty
                            End Try
                        Case "NalogSaZadacomTekst"
                            Try
                                _NalogSaZadacomTekst = xAttr.InnerText
                            Catch ex As Exception
                                _NalogSaZadacomTekst = "sa zadaćom "
                            End Try
                        Case "AutoIspisPregledaoBlagajnik"
                            Try
                                ' The string is converted to Byte by Visual Basic's implicit
                                ' conversion, so "1" gives 1. Text such as "x" or "300" throws and
                                ' the Catch sets 1.
                                _AutoIspisPregledaoBlagajnik = xAttr.InnerText
                            Catch ex As Exception
                                _AutoIspisPregledaoBlagajnik = 1
                            End Try
                        Case "AutoIspisUrokuTriDana"
                            Try
                                _AutoIspisUrokuTriDana = xAttr.InnerText
                            Catch ex As Exception
                                _AutoIspisUrokuTriDana = 1
                            End Try
                        Case "ValutaOsnovna"
                            Try
                                ' A stored empty attribute loads as an empty currency symbol. Only
                                ' an exception brings back the culture default.
                                _ValutaOsnovna = xAttr.InnerText
                            Catch ex As Exception
                                _ValutaOsnovna = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                            End Try
                        Case "AutoProvjeraNalogDatumDjelatnik"
                            Try
                                ' A missing attribute keeps the initial 1, while an unconvertible
                                ' one gives 0, so these two cases end with different results.
                                _AutoProvjeraNalogDatumDjelatnik = xAttr.InnerText
                            Catch ex As Exception
                                _AutoProvjeraNalogDatumDjelatnik = 0
                            End Try
                        Case "AutoProvjeraRacunDnevnica"
                            Try
                                _AutoProvjeraRacunDnevnica = xAttr.InnerText
                            Catch ex As Exception
                                _AutoProvjeraRacunDnevnica = 0
                            End Try
                        Case "NalogIspisInozemneDnevnice"
                            Try
                                _NalogIspisInozemneDnevnice = xAttr.InnerText
                            Catch ex As Exception
                                _NalogIspisInozemneDnevnice = 0
                            End Try
                        Case "AutoIspisDatumNalog"
                            Try
                                _AutoIspisDatumNalog = xAttr.InnerText
                            Catch ex As Exception
                                _AutoIspisDatumNalog = 0
                            End Try
                        Case "AutoIspisIznosiRacun"
                            Try
                                _AutoIspisIznosiRacun = xAttr.InnerText
                            Catch ex As Exception
                                _AutoIspisIznosiRacun = 0
                            End Try
                        Case "InozemniIspisProracun"
                            Try
                                _InozemniIspisProracun = xAttr.InnerText
                            Catch ex As Exception
                                _InozemniIspisProracun = 0
                            End Try
                        Case "Boja2"
                            Try
                                ' For example "255;10;20;30" splits into four parts and becomes
                                ' Color.FromArgb(255, 10, 20, 30). Any other number of parts
                                ' resets the color to its default.
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    ' Color.FromArgb throws ArgumentException for a component
                                    ' outside 0 to 255, and non-numeric text fails when it is
                                    ' converted to Integer. Both land in the Catch below.
                                    _Boja2 = Color.FromArgb(a, r, g, b)
                                Else
                                    _Boja2 = Color.Yellow
                                End If
                            Catch ex As Exception
                                _Boja2 = Color.Yellow
                            End Try
                        Case "Boja1"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    ' Same parsing as Boja2. Only the fallback color differs.
                                    _Boja1 = Color.FromArgb(a, r, g, b)
                                Else
                                    _Boja1 = Color.Gold
                                End If
                            Catch ex As Exception
                                _Boja1 = Color.Gold
                            End Try
                        Case "BojaOstalo"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaOstalo = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaOstalo = Color.Crimson
                                End If
                            Catch ex As Exception
                                _BojaOstalo = Color.Crimson
                            End Try
                        Case "BojaUkupno"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaUkupno = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaUkupno = Color.Blue
                                End If
                            Catch ex As Exception
                                _BojaUkupno = Color.Blue
                            End Try
                        Case "BojaPrijevoz"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaPrijevoz = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaPrijevoz = Color.Green
                                End If
                            Catch ex As Exception
                                _BojaPrijevoz = Color.Green
                            End Try
                        Case "InoRowBack"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    ' Unlike the other colors, the fallback here is a system
                                    ' color, so its actual value depends on the current Windows
                                    ' settings.
                                    _InoRowBack = Color.FromArgb(a, r, g, b)
                                Else
                                    _InoRowBack = SystemColors.Info
                                End If
                            Catch ex As Exception
                                _InoRowBack = SystemColors.Info
                            End Try
                        Case "BojaPredujam"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaPredujam = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaPredujam = Color.Orange
                                End If
                            Catch ex As Exception
                                _BojaPredujam = Color.Orange
                            End Try
                        Case "BojaKm"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaKm = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaKm = Color.Red
                                End If
                            Catch ex As Exception
                                _BojaKm = Color.Red
                            End Try
                        Case "BojaDnevnice"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 4 Then
                                    Dim a As Integer = aAttr(0)
                                    Dim r As Integer = aAttr(1)
                                    Dim g As Integer = aAttr(2)
                                    Dim b As Integer = aAttr(3)
                                    _BojaDnevnice = Color.FromArgb(a, r, g, b)
                                Else
                                    _BojaDnevnice = Color.Yellow
                                End If
                            Catch ex As Exception
                                _BojaDnevnice = Color.Yellow
                            End Try
                        Case "ToolLokoDock"
                            Try
                                ' The text is converted implicitly to Integer, so "2" gives 2.
                                ' Non-numeric text throws and gives 0.
                                _ToolLokoDock = xAttr.InnerText
                            Catch ex As Exception
                                _ToolLokoDock = 0
                            End Try
                        Case "toolPodaciDock"
                            Try
                                _toolPodaciDock = xAttr.InnerText
                            Catch ex As Exception
                                _toolPodaciDock = 0
                            End Try
                        Case "toolLokoFilterDock"
                            Try
                                _toolLokoFilterDock = xAttr.InnerText
                            Catch ex As Exception
                                _toolLokoFilterDock = 0
                            End Try
                        Case "ToolNalogFilterDock"
                            Try
                                _ToolNalogFilterDock = xAttr.InnerText
                            Catch ex As Exception
                                _ToolNalogFilterDock = 0
                            End Try
                        Case "ToolNalogDock"
                            Try
                                _ToolNalogDock = xAttr.InnerText
                            Catch ex As Exception
                                _ToolNalogDock = 0
                            End Try
                        Case "RacunajMinute"
                            Try
                                ' An unconvertible value switches minute counting off, although
                                ' the field starts with it on.
                                _RacunajMinute = xAttr.InnerText
                            Catch ex As Exception
                                _RacunajMinute = 0
                            End Try
                        Case "GrafVrijednostiKursora"
                            Try
                                ' A stored value other than 1, even if it converts correctly,
                                ' loads fine but reads as False through the property.
                                _GrafVrijednostiKursora = xAttr.InnerText
                            Catch ex As Exception
                                _GrafVrijednostiKursora = 0
                            End Try
                        Case "TipTool"
                            Try
                                _TipTool = xAttr.InnerText
                            Catch ex As Exception
                                _TipTool = 0
                            End Try
                        Case "Z"
                            Try
                                _z = xAttr.InnerText
                            Catch ex As Exception
                                _z = 0
                            End Try
                        Case "popisnlgHor"
                            Try
                                _popisnlgHor = xAttr.InnerText
                            Catch ex As Exception
                                _popisnlgHor = 0
                            End Try
                        Case "popisnlgVer"
                            Try
                                _popisnlgVer = xAttr.InnerText
                            Catch ex As Exception
                                _popisnlgVer = 0
                            End Try
                        Case "TDocking"
                            Try
                                ' TDocking is an Integer, so larger numbers than the byte flags
                                ' allow load without error.
                                _TDocking = xAttr.InnerText
                            Catch ex As Exception
                                _TDocking = 0
                            End Try
                        Case "Docking"
                            Try
                                _Docking = xAttr.InnerText
                            Catch ex As Exception
                                _Docking = 0
                            End Try
                        Case "Borders"
                            Try
                                _Borders = xAttr.InnerText
                            Catch ex As Exception
                                ' Borders falls back to 1, while the other flags in this block
                                ' fall back to 0.
                                _Borders = 1
                            End Try
                        Case "FarbanjeMode"
                            Try
                                ' A missing attribute keeps the initial 4. An unconvertible one
                                ' gives 0.
                                _FarbanjeMode = xAttr.InnerText
                            Catch ex As Exception
                                _FarbanjeMode = 0
                            End Try
                        Case "PanNalLijevo"
                            Try
                                ' For example "4;635" becomes New Size(4, 635). With a different
                                ' number of parts there is no Else, so the field simply keeps its
                                ' current value, unlike the colors, which reset.
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    ' The two strings are converted implicitly to Integer for the
                                    ' Size constructor. Non-numeric text throws and is handled by
                                    ' the Catch.
                                    _PanNalLijevo = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanNalLijevo = New Size(4, 635)
                            End Try

                        Case "PanNalGore"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    _PanNalGore = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanNalGore = New Size(635, 4)
                            End Try

                        Case "PanNalDesno"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    _PanNalDesno = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanNalDesno = New Size(4, 635)
                            End Try

                        Case "PanLokoLijevo"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    _PanLokoLijevo = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanLokoLijevo = New Size(3, 300)
                            End Try

                        Case "PanLokoGore"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    _PanLokoGore = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanLokoGore = New Size(420, 3)
                            End Try

                        Case "PanLokoDesno"
                            Try
                                Dim aAttr As String() = xAttr.InnerText.Split(";".ToCharArray)
                                If aAttr.Length = 2 Then
                                    _PanLokoDesno = New Size(aAttr(0), aAttr(1))
                                End If

                            Catch ex As Exception
                                _PanLokoDesno = New Size(3, 300)
                            End Try
                        Case "SpremanjePdfPath"
                            Try
                                ' Stored paths are taken as they are. No check is made here that
                                ' the folder exists.
                                _SpremanjePdfPath = xAttr.InnerText
                            Catch ex As Exception
                                _SpremanjePdfPath = String.Empty
                            End Try
                        Case "BackupPath"
                            Try
                                _BackupPath = xAttr.InnerText
                            Catch ex As Exception
                                _BackupPath = String.Empty
                            End Try
                        Case "AutoLogoSize"
                            Try
                                _AutoLogoSize = xAttr.InnerText
                            Catch ex As Exception
                                _AutoLogoSize = 1
                            End Try
                        Case "ZaglavljeLogoAlign"
                            Try
                                _ZaglavljeLogoAlign = xAttr.InnerText
                            Catch ex As Exception
                                _ZaglavljeLogoAlign = 0
                            End Try
                        Case "LogoVisina"
                            Try
                                ' FromOACurrency divides by 10,000 after the text is converted to
                                ' Long, so "30000" gives 3 and "25000" gives 2.5. A decimal point
                                ' in the text fails the Long conversion and falls back to 3.
                                _LogoVisina = Decimal.FromOACurrency(xAttr.InnerText)
                            Catch ex As Exception
                                _LogoVisina = 3
                            End Try
                        Case "LogoSirina"
                            Try
                                ' Mirrors LogoVisina, so "60000" loads as 6.
                                _LogoSirina = Decimal.FromOACurrency(xAttr.InnerText)
                            Catch ex As Exception
                                _LogoSirina = 6
                            End Try
                    End Select
                Next

            Catch ex As Exception
            End Try
        End If
    End Function
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Puni instancu sa putanjom iz registryja i ucitava postavke
    ''' </summary>
    Public Sub New(ByVal mNaziv As String, ByVal mAdresa As String, ByVal mSjediste As String)


        ' Registry.GetValue returns Nothing when the key or value is absent, and calling ToString
        ' on it then throws. That sends the missing registry entry to the fallback below as well.
        Try
            mAppPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Infarkt\PutniNalogNET\Path", "Path", Nothing).ToString()
        Catch ex As Exception
            ' Any failure reading the registry path uses the Pdd value of a new Class1 as the
            ' folder instead.
            mAppPath = New Class1().Pdd
        End Try



        ' The document must exist before UcitajSetings and before any setter, because both the
        ' load and every save use XMLDOK.
        XMLDOK = New XmlDocument
        ' With no resolver, Load does not fetch external resources such as a DTD or external
        ' entities named in config.xml.
        XMLDOK.XmlResolver = Nothing

        ' Loading writes the fields directly, so constructing an Opcije never rewrites config.xml.
        ' Only a later setter call does.
        UcitajSetings()
    End Sub
#End Region
End Class
