Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Security
Imports System.Security.Cryptography
Imports System.Windows
Imports System.Windows.Threading

''' <summary>
''' On load, the window checks that the Excel.Application registry key exists, compares a local
''' version number with one fetched over FTP, and then either starts an updater and shuts down after
''' three seconds or goes on to load data. The load is deferred to a 0.4-second dispatcher timer. In
''' timer_Tick, every table of the Jet .mdb file is read through the one shared connection in
''' geneldegiskenler, the shared DataTables get their columns and rows, depo is sorted by exam date,
''' missing spreadsheets are fetched, and baslamak is shown. baslatkodlari later clears and refills
''' the same shared collections without redefining columns, so it depends on timer_Tick having run
''' first.
''' </summary>
Public Class basla
    ''' <summary>
    ''' Reused by every query in timer_Tick and reassigned before each ExecuteReader, so it only
    ''' ever refers to the latest query.
    ''' </summary>
    Private komut As OleDbCommand
    ''' <summary>
    ''' Used only to download the remote version text in basla_Loaded, which sets its FTP
    ''' credentials just before the download.
    ''' </summary>
    Dim web2 As New System.Net.WebClient()
    ''' <summary>
    ''' Created only on the update path. Its first tick ends the application.
    ''' </summary>
    Dim timer8 As DispatcherTimer
    ''' <summary>
    ''' Drives the deferred data load. It is stopped on its first tick, so the load runs once per
    ''' calistir call.
    ''' </summary>
    Dim timer As DispatcherTimer
    ''' <summary>
    ''' Hidden by calistir while data loads and shown again at the end of timer_Tick.
    ''' </summary>
    Dim baslamak As New baslangic
    ''' <summary>
    ''' Holds all shared state as Shared members, so every window that reads these lists and tables
    ''' sees the same instances.
    ''' </summary>
    Public Class geneldegiskenler
        ''' <summary>
        ''' Directory of the entry executable. The database path, the veriler folder and every
        ''' downloaded file are built from it.
        ''' </summary>
        Public Shared yol As String = Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)
        ''' <summary>
        ''' One connection shared by all loaders. Each query opens it and closes it before the next
        ''' Open, because calling Open on an already open OleDbConnection throws
        ''' InvalidOperationException.
        ''' </summary>
        Public Shared baglanti As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" _
        & "Data Source=" & yol & "\veriler\kveriler.mdb")
        ''' <summary>
        ''' Receives column 0 of every sinavlar row, upper-cased.
        ''' </summary>
        Public Shared sinavlarliste As New List(Of String)
        Public Shared kurumlarliste As New List(Of kurum)
        Public Shared ogrenciler As New List(Of ogrenci)

        ''' <summary>
        ''' These tables start with no columns. timer_Tick adds the columns once, and baslatkodlari
        ''' only clears rows, so the layout set in timer_Tick is kept across reloads.
        ''' </summary>
        Public Shared veritablosusiniftanimlama As New DataTable
        Public Shared veritablosuogrenciyukleme As New DataTable
        Public Shared veritablosusinavtanimlama As New DataTable
        Public Shared veritablosukurumtanimlama As New DataTable
        Public Shared veritablosuogrenciarama As New DataTable
        Public Shared veritablosuogrencisiralama As New DataTable
        ''' <summary>
        ''' Replaced by a sorted copy after each load, so code that stored an earlier reference
        ''' keeps the older, unsorted table.
        ''' </summary>
        Public Shared depo As New DataTable
    End Class

    ''' <summary>
    ''' Startup gate. Outcomes: a message and shutdown when the registry key is absent, the updater
    ''' path when the remote version is higher, and the normal load in every other case, including
    ''' any failure inside the Try.
    ''' </summary>
    Private Sub basla_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim rkApp As RegistryKey = Nothing
        ' OpenSubKey returns Nothing when the key is absent. That is the only condition checked
        ' before shutting down.
        rkApp = Registry.ClassesRoot.OpenSubKey("\Excel.Application\CurVer", False)
        If rkApp Is Nothing Then
            MsgBox("Programın çalışabilmesi için bilgisayarınızda Microsoft Office 2010 veya üzeri bir ofis programı kurulu olmalıdır.", MsgBoxStyle.Exclamation, "OFİS KURULU DEĞİL!")
            Application.Current.Shutdown()
        Else
            ' This read is outside the Try, so a missing or unreadable local version file throws
            ' out of the handler instead of falling back to calistir.
            Dim sapsurum As String = IO.File.ReadAllText(geneldegiskenler.yol & "/veriler/sapsurum.txt")
            ' Any exception inside this block falls to the Catch, which starts the normal load.
            ' This covers a network or FTP error and CInt failing on non-numeric text, so an
            ' unreachable update server does not stop startup.
            Try
                If My.Computer.Network.IsAvailable Then
                    web2.Credentials = New System.Net.NetworkCredential("<ftp-kullanici>", "<ftp-parola>")
                    Dim guncellemesurum As String = web2.DownloadString("ftp://guncelleme.example/guncelleme.example/sapsurum.txt")
                    ' Both versions are compared as integers. For example, local 12 and remote 9
                    ' gives 12 >= 9, so the load starts. Local 9 and remote 12 takes the update
                    ' path.
                    If CInt(sapsurum) >= CInt(guncellemesurum) Then
                        calistir()
                    Else
                        ' hostyukle saves the file under the exact name it is given, so "SAPUp"
                        ' arrives without an extension and is renamed to SAPUp.exe before being
                        ' started. If SAPUp.exe is already present, it is started without
                        ' downloading again.
                        If Not My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\SAPUp.exe") Then
                            hostyukle("SAPUp")
                            My.Computer.FileSystem.RenameFile(geneldegiskenler.yol & "/veriler\SAPUp", "SAPUp.exe")
                            System.Diagnostics.Process.Start(geneldegiskenler.yol & "/veriler\SAPUp.exe")
                        Else
                            System.Diagnostics.Process.Start(geneldegiskenler.yol & "/veriler\SAPUp.exe")
                        End If

                        ' After the updater starts, this timer waits three seconds and then shuts
                        ' the application down. The data load is never started on this path.
                        timer8 = New DispatcherTimer()
                        timer8.Interval = TimeSpan.FromSeconds(3)
                        AddHandler timer8.Tick, AddressOf timer8_Tick
                        timer8.Start()
                    End If
                Else
                    ' With no network available, the version check is skipped and the load starts
                    ' directly.
                    calistir()
                End If
            Catch ex As Exception
                calistir()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Forwards to calistir, starting the same deferred load.
    ''' </summary>
    Private Sub güncellemekodlari()
        calistir()
    End Sub
    ''' <summary>
    ''' Hides baslamak and schedules timer_Tick instead of loading inline, so the load runs on a
    ''' later dispatcher tick after the Loaded handler has returned.
    ''' </summary>
    Private Sub calistir()
        baslamak.Hide()
        timer = New DispatcherTimer()
        timer.Interval = TimeSpan.FromSeconds(0.4)
        AddHandler timer.Tick, AddressOf timer_Tick
        timer.Start()
    End Sub
    Private Sub timer8_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Stopped before shutdown so the tick cannot fire again while the application is closing.
        timer8.Stop()
        Application.Current.Shutdown()
    End Sub
    ''' <summary>
    ''' Loads every table into the shared collections and then shows baslamak. Columns are added
    ''' only here, and adding a column name that already exists throws DuplicateNameException, so
    ''' this may run only once per process. Each query follows the same cycle: open the shared
    ''' connection, read, close.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        timer.Stop()
        Dim sorgu As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri As OleDbDataReader
        veri = komut.ExecuteReader()
        While veri.Read()
            ' ToUpper uses the current culture, so under a Turkish culture "i" becomes "İ". Any
            ' later comparison against these values needs the same casing.
            geneldegiskenler.sinavlarliste.Add(veri(0).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        ' Filled below from columns 0 and 1 of siniflar, by position.
        geneldegiskenler.veritablosusiniftanimlama.Columns.Add("KURUM KODU")
        geneldegiskenler.veritablosusiniftanimlama.Columns.Add("SINIF")

        Dim sorgu2 As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri2 As OleDbDataReader
        veri2 = komut.ExecuteReader()
        While veri2.Read()
            ' Each kurumlar row becomes a kurum: column 0 is the code and column 1 is the name.
            Dim gecici As New kurum
            gecici.kurumkodu = veri2(0).ToString.ToUpper
            gecici.kurumadi = veri2(1).ToString.ToUpper
            geneldegiskenler.kurumlarliste.Add(gecici)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu3 As String = "select * from siniflar"
        komut = New OleDbCommand(sorgu3, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri3 As OleDbDataReader
        veri3 = komut.ExecuteReader()
        While veri3.Read()
            geneldegiskenler.veritablosusiniftanimlama.Rows.Add(veri3(0).ToString.ToUpper, veri3(1).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu4 As String = "select * from ogrenciler"
        komut = New OleDbCommand(sorgu4, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri4 As OleDbDataReader
        veri4 = komut.ExecuteReader()
        While veri4.Read()
            ' ogrenciler column order is 0 kurum, 1 sinif, 2 numara, 3 isim. The fields are set
            ' from the highest index down.
            Dim gecici As New ogrenci
            gecici.isim = veri4(3).ToString.ToUpper
            gecici.numara = veri4(2).ToString.ToUpper
            gecici.sinif = veri4(1).ToString.ToUpper
            gecici.kurum = veri4(0).ToString.ToUpper
            geneldegiskenler.ogrenciler.Add(gecici)
        End While
        geneldegiskenler.baglanti.Close()

        ' These four headers follow the ogrenciler column order 0 to 3, which the second read
        ' below copies positionally.
        geneldegiskenler.veritablosuogrenciyukleme.Columns.Add("KURUM KODU")
        geneldegiskenler.veritablosuogrenciyukleme.Columns.Add("SINIFI")
        geneldegiskenler.veritablosuogrenciyukleme.Columns.Add("NUMARASI")
        geneldegiskenler.veritablosuogrenciyukleme.Columns.Add("ADI SOYADI")

        ' A second pass over ogrenciler fills the DataTable in table order, matching the four
        ' columns just added.
        Dim sorgu5 As String = "select * from ogrenciler"
        komut = New OleDbCommand(sorgu5, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri5 As OleDbDataReader
        veri5 = komut.ExecuteReader()
        While veri5.Read()
            geneldegiskenler.veritablosuogrenciyukleme.Rows.Add(veri5(0).ToString.ToUpper,
                                                                veri5(1).ToString.ToUpper,
                                                                veri5(2).ToString.ToUpper,
                                                                veri5(3).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        ' Filled from sinavlar columns 0 to 4 by position, so sinavlar must have at least five
        ' columns or the reader indexer throws IndexOutOfRangeException.
        geneldegiskenler.veritablosusinavtanimlama.Columns.Add("SINAV ADI")
        geneldegiskenler.veritablosusinavtanimlama.Columns.Add("SINAVIN TARİHİ")
        geneldegiskenler.veritablosusinavtanimlama.Columns.Add("SINAVIN YAYINI")
        geneldegiskenler.veritablosusinavtanimlama.Columns.Add("KURUM KODU")
        geneldegiskenler.veritablosusinavtanimlama.Columns.Add("SINIF SEVİYESİ")

        Dim sorgu6 As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu6, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri6 As OleDbDataReader
        veri6 = komut.ExecuteReader()
        While veri6.Read()
            geneldegiskenler.veritablosusinavtanimlama.Rows.Add(veri6(0).ToString.ToUpper,
                                                               veri6(1).ToString.ToUpper,
                                                               veri6(2).ToString.ToUpper,
                                                               veri6(3).ToString.ToUpper,
                                                               veri6(4).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        ' Filled from kurumlar columns 0 and 1, the same source as kurumlarliste.
        geneldegiskenler.veritablosukurumtanimlama.Columns.Add("KURUM KODU")
        geneldegiskenler.veritablosukurumtanimlama.Columns.Add("OKUL ADI")

        Dim sorgu7 As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu7, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri7 As OleDbDataReader
        veri7 = komut.ExecuteReader()
        While veri7.Read()
            geneldegiskenler.veritablosukurumtanimlama.Rows.Add(veri7(0).ToString.ToUpper,
                                                                veri7(1).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()


        ' Only the 34 columns are defined here. This method adds no rows to this table.
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SINAV ADI")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("TARİH")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("YAYIN")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("KURUM")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("NO")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("AD SOYAD")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SINIF")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("TÜRKÇEDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("TÜRKÇEYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("TÜRKÇENET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SOSYALDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SOSYALYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SOSYALNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("DİNKDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("DİNKYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("DİNKNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("İNGDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("İNGYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("İNGNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("MATDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("MATYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("MATNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("FENDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("FENYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("FENNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("GENELDOĞRU")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("GENELYANLIŞ")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("GENELNET")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("PUAN")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("SINIFTA")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("OKUL")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("İLÇE")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("İL")
        geneldegiskenler.veritablosuogrenciarama.Columns.Add("GENEL")


        ' Typed columns make sorting numeric. As strings, "10" sorts before "9", but as Int32 or
        ' Double, 9 comes first. Values put into these columns must convert to these types.
        Dim colItem As DataColumn = New DataColumn("SIRA")
        colItem.DataType = Type.GetType("System.Int32")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(colItem)
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add("ADI SOYADI")
        Dim puan As DataColumn = New DataColumn("PUANI")
        puan.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(puan)
        Dim numara As DataColumn = New DataColumn("NO")
        numara.DataType = Type.GetType("System.Int32")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(numara)
        Dim okulkodu As DataColumn = New DataColumn("OKUL KODU")
        okulkodu.DataType = Type.GetType("System.Int32")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(okulkodu)
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add("OKUL ADI")
        Dim turkceneti As DataColumn = New DataColumn("TÜRKÇE NET")
        turkceneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(turkceneti)
        Dim sosyalneti As DataColumn = New DataColumn("SOSYAL NET")
        sosyalneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(sosyalneti)
        Dim dinneti As DataColumn = New DataColumn("DİN NET")
        dinneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(dinneti)
        Dim ingilizceneti As DataColumn = New DataColumn("İNGİLİZCE NET")
        ingilizceneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(ingilizceneti)
        Dim matematikneti As DataColumn = New DataColumn("MATEMATİK NET")
        matematikneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(matematikneti)
        Dim fenneti As DataColumn = New DataColumn("FEN NET")
        fenneti.DataType = Type.GetType("System.Double")
        geneldegiskenler.veritablosuogrencisiralama.Columns.Add(fenneti)

        ' Defines 35 columns in the same order as depo fields 0 to 34, which the read below copies
        ' positionally. Only sinavtarihi is typed, as DateTime.
        geneldegiskenler.depo.Columns.Add("sinavadi")
        Dim tarih As DataColumn = New DataColumn("sinavtarihi")
        tarih.DataType = Type.GetType("System.DateTime")
        geneldegiskenler.depo.Columns.Add(tarih)
        geneldegiskenler.depo.Columns.Add("sinavyayini")
        geneldegiskenler.depo.Columns.Add("kod")
        geneldegiskenler.depo.Columns.Add("numarasi")
        geneldegiskenler.depo.Columns.Add("adisoyadi")
        geneldegiskenler.depo.Columns.Add("sinifi")
        geneldegiskenler.depo.Columns.Add("turkced")
        geneldegiskenler.depo.Columns.Add("turkcey")
        geneldegiskenler.depo.Columns.Add("turkcen")
        geneldegiskenler.depo.Columns.Add("sosd")
        geneldegiskenler.depo.Columns.Add("sosy")
        geneldegiskenler.depo.Columns.Add("sosn")
        geneldegiskenler.depo.Columns.Add("dind")
        geneldegiskenler.depo.Columns.Add("diny")
        geneldegiskenler.depo.Columns.Add("dinn")
        geneldegiskenler.depo.Columns.Add("ingd")
        geneldegiskenler.depo.Columns.Add("ingy")
        geneldegiskenler.depo.Columns.Add("ingn")
        geneldegiskenler.depo.Columns.Add("matd")
        geneldegiskenler.depo.Columns.Add("maty")
        geneldegiskenler.depo.Columns.Add("matn")
        geneldegiskenler.depo.Columns.Add("fend")
        geneldegiskenler.depo.Columns.Add("feny")
        geneldegiskenler.depo.Columns.Add("fenn")
        geneldegiskenler.depo.Columns.Add("tod")
        geneldegiskenler.depo.Columns.Add("toy")
        geneldegiskenler.depo.Columns.Add("ton")
        geneldegiskenler.depo.Columns.Add("lgs")
        geneldegiskenler.depo.Columns.Add("dereces")
        geneldegiskenler.depo.Columns.Add("dereceo")
        geneldegiskenler.depo.Columns.Add("dereceilce")
        geneldegiskenler.depo.Columns.Add("dereceil")
        geneldegiskenler.depo.Columns.Add("dereceg")
        geneldegiskenler.depo.Columns.Add("sinifseviye")


        Dim komut9 As OleDbCommand = New OleDbCommand("SELECT * FROM depo", geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim tablo9 As OleDbDataReader = komut9.ExecuteReader()
        While tablo9.Read()
            ' Column 1 goes through zaman to become a DateTime, and every other field is an
            ' upper-cased string. A date text that DateTime.Parse cannot read throws out of this
            ' tick.
            geneldegiskenler.depo.Rows.Add(tablo9(0).ToString.ToUpper, zaman(tablo9(1).ToString()), tablo9(2).ToString.ToUpper,
                                               tablo9(3).ToString.ToUpper, tablo9(4).ToString.ToUpper, tablo9(5).ToString.ToUpper,
                                               tablo9(6).ToString.ToUpper, tablo9(7).ToString.ToUpper, tablo9(8).ToString.ToUpper,
                                               tablo9(9).ToString.ToUpper, tablo9(10).ToString.ToUpper, tablo9(11).ToString.ToUpper,
                                               tablo9(12).ToString.ToUpper, tablo9(13).ToString.ToUpper, tablo9(14).ToString.ToUpper,
                                               tablo9(15).ToString.ToUpper, tablo9(16).ToString.ToUpper, tablo9(17).ToString.ToUpper,
                                               tablo9(18).ToString.ToUpper, tablo9(19).ToString.ToUpper, tablo9(20).ToString.ToUpper,
                                               tablo9(21).ToString.ToUpper, tablo9(22).ToString.ToUpper, tablo9(23).ToString.ToUpper,
                                               tablo9(24).ToString.ToUpper, tablo9(25).ToString.ToUpper, tablo9(26).ToString.ToUpper,
                                               tablo9(27).ToString.ToUpper, tablo9(28).ToString.ToUpper, tablo9(29).ToString.ToUpper,
                                               tablo9(30).ToString.ToUpper, tablo9(31).ToString.ToUpper, tablo9(32).ToString.ToUpper,
                                               tablo9(33).ToString.ToUpper, tablo9(34).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()
        Dim depogoruntu As DataView = geneldegiskenler.depo.DefaultView
        ' Sorting on the DateTime-typed column gives chronological order rather than character
        ' order. ToTable builds a new table with the same columns in that order, and it replaces
        ' the shared reference.
        depogoruntu.Sort = "sinavtarihi ASC"
        geneldegiskenler.depo = depogoruntu.ToTable

        ' Only netegoresube2.xlsx is checked, and both spreadsheets are downloaded when it is
        ' missing. hostyukle does not overwrite files, so this check is what keeps it from
        ' targeting an existing file.
        If Not My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\netegoresube2.xlsx") Then
            hostyukle("netegoresube2.xlsx")
            hostyukle("puanagoresube2.xlsx")
        End If

        ' Reached only after every query above has succeeded, so baslamak reappears once all
        ' shared data is in place.
        baslamak.Show()
        acilis.Visibility = Visibility.Hidden




    End Sub
    ''' <summary>
    ''' Shared, so it can be called without a basla instance. DataTable.Clear removes rows but keeps
    ''' columns, so this relies on the columns timer_Tick created. veritablosuogrenciarama and
    ''' veritablosuogrencisiralama are emptied here but not refilled. No files are fetched and no
    ''' window is shown.
    ''' </summary>
    Public Shared Sub baslatkodlari()

        geneldegiskenler.veritablosusiniftanimlama.Clear()
        geneldegiskenler.veritablosuogrenciyukleme.Clear()
        geneldegiskenler.veritablosusinavtanimlama.Clear()
        geneldegiskenler.veritablosukurumtanimlama.Clear()
        geneldegiskenler.veritablosuogrenciarama.Clear()
        geneldegiskenler.veritablosuogrencisiralama.Clear()
        geneldegiskenler.depo.Clear()
        geneldegiskenler.sinavlarliste.Clear()
        geneldegiskenler.kurumlarliste.Clear()
        geneldegiskenler.ogrenciler.Clear()

        ' A local command is used because a Shared method cannot reach the instance field komut.
        Dim komut As OleDbCommand

        Dim sorgu As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri As OleDbDataReader
        veri = komut.ExecuteReader()
        While veri.Read()
            geneldegiskenler.sinavlarliste.Add(veri(0).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu2 As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri2 As OleDbDataReader
        veri2 = komut.ExecuteReader()
        While veri2.Read()
            Dim gecici As New kurum
            gecici.kurumkodu = veri2(0).ToString.ToUpper
            gecici.kurumadi = veri2(1).ToString.ToUpper
            geneldegiskenler.kurumlarliste.Add(gecici)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu3 As String = "select * from siniflar"
        komut = New OleDbCommand(sorgu3, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri3 As OleDbDataReader
        veri3 = komut.ExecuteReader()
        While veri3.Read()
            geneldegiskenler.veritablosusiniftanimlama.Rows.Add(veri3(0).ToString.ToUpper, veri3(1).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()


        Dim sorgu4 As String = "select * from ogrenciler"
        komut = New OleDbCommand(sorgu4, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri4 As OleDbDataReader
        veri4 = komut.ExecuteReader()
        While veri4.Read()
            Dim gecici As New ogrenci
            gecici.isim = veri4(3).ToString.ToUpper
            gecici.numara = veri4(2).ToString.ToUpper
            gecici.sinif = veri4(1).ToString.ToUpper
            gecici.kurum = veri4(0).ToString.ToUpper
            geneldegiskenler.ogrenciler.Add(gecici)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu5 As String = "select * from ogrenciler"
        komut = New OleDbCommand(sorgu5, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri5 As OleDbDataReader
        veri5 = komut.ExecuteReader()
        While veri5.Read()
            geneldegiskenler.veritablosuogrenciyukleme.Rows.Add(veri5(0).ToString.ToUpper, veri5(1).ToString.ToUpper, veri5(2).ToString.ToUpper, veri5(3).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu6 As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu6, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri6 As OleDbDataReader
        veri6 = komut.ExecuteReader()
        While veri6.Read()
            geneldegiskenler.veritablosusinavtanimlama.Rows.Add(veri6(0).ToString.ToUpper, veri6(1).ToString.ToUpper, veri6(2).ToString.ToUpper, veri6(3).ToString.ToUpper, veri6(4).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()

        Dim sorgu7 As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu7, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim veri7 As OleDbDataReader
        veri7 = komut.ExecuteReader()
        While veri7.Read()
            geneldegiskenler.veritablosukurumtanimlama.Rows.Add(veri7(0).ToString.ToUpper, veri7(1).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()


        Dim komut9 As OleDbCommand = New OleDbCommand("SELECT * FROM depo", geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim tablo9 As OleDbDataReader = komut9.ExecuteReader()
        While tablo9.Read()
            ' DateTime.Parse is called inline because the instance function zaman is not reachable
            ' from a Shared method. It parses with the same culture-dependent rules.
            Dim tarix As DateTime = DateTime.Parse(tablo9(1).ToString)
            geneldegiskenler.depo.Rows.Add(tablo9(0).ToString.ToUpper, tarix, tablo9(2).ToString.ToUpper,
                                      tablo9(3).ToString.ToUpper, tablo9(4).ToString.ToUpper, tablo9(5).ToString.ToUpper,
                                      tablo9(6).ToString.ToUpper, tablo9(7).ToString.ToUpper, tablo9(8).ToString.ToUpper,
                                      tablo9(9).ToString.ToUpper, tablo9(10).ToString.ToUpper, tablo9(11).ToString.ToUpper,
                                      tablo9(12).ToString.ToUpper, tablo9(13).ToString.ToUpper, tablo9(14).ToString.ToUpper,
                                      tablo9(15).ToString.ToUpper, tablo9(16).ToString.ToUpper, tablo9(17).ToString.ToUpper,
                                      tablo9(18).ToString.ToUpper, tablo9(19).ToString.ToUpper, tablo9(20).ToString.ToUpper,
                                      tablo9(21).ToString.ToUpper, tablo9(22).ToString.ToUpper, tablo9(23).ToString.ToUpper,
                                      tablo9(24).ToString.ToUpper, tablo9(25).ToString.ToUpper, tablo9(26).ToString.ToUpper,
                                      tablo9(27).ToString.ToUpper, tablo9(28).ToString.ToUpper, tablo9(29).ToString.ToUpper,
                                      tablo9(30).ToString.ToUpper, tablo9(31).ToString.ToUpper, tablo9(32).ToString.ToUpper,
                                      tablo9(33).ToString.ToUpper, tablo9(34).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()
        ' The same chronological sort and replacement of the shared reference as at the end of
        ' timer_Tick.
        Dim depogoruntu As DataView = geneldegiskenler.depo.DefaultView
        depogoruntu.Sort = "sinavtarihi ASC"
        geneldegiskenler.depo = depogoruntu.ToTable

    End Sub
    ''' <summary>
    ''' Parses with the current culture's date format and throws FormatException on text it cannot
    ''' read.
    ''' </summary>
    Private Function zaman(ByVal veri As String) As DateTime
        Return DateTime.Parse(veri)
    End Function
    ''' <summary>
    ''' Downloads the named file from the update folder on the FTP server into veriler under the
    ''' same name. This DownloadFile overload takes no overwrite flag and throws if the destination
    ''' file already exists.
    ''' </summary>
    Private Sub hostyukle(ByVal dosya As String)

        My.Computer.Network.DownloadFile("ftp://guncelleme.example/guncelleme.example/" & dosya, geneldegiskenler.yol & "\veriler\" & dosya, "<ftp-kullanici>", "<ftp-parola>")
    End Sub
End Class
