' Imports exam results from an Excel sheet into the depo table of the shared Access database, one
' sheet row per timer tick. Picking an exam fills the date, publisher and grade-level fields, and
' these values are stored with every imported row. kaydet reads all sheet rows into veriliste,
' backs up kveriler.mdb and starts the timer. Each tick checks row a against every depo row. It
' counts and skips exact duplicates, stops the run on a conflicting entry or an unregistered
' student, and otherwise inserts the row using the registered name and class. Undo copies the
' backup back over the live database.
Imports System.Data.OleDb
Class sinavyuklemeform
    ''' <summary>
    ''' Shared by timer_Tick and sinavlar_SelectionChanged; each of them replaces it before use.
    ''' </summary>
    Dim komut As OleDbCommand
    Private timer As System.Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Percentage added to the progress bar for each processed row.
    ''' </summary>
    Dim artis As Double = 0
    ''' <summary>
    ''' Both flags are reset at the start of each processed row. hatavarmi is read once more by the
    ''' final tick, before any reset.
    ''' </summary>
    Dim ogrencikayitli As Boolean = False
    Dim hatavarmi As Boolean = False
    ''' <summary>
    ''' Rows of the current file, each holding 31 upper-cased cells in the column order of the sheet
    ''' query.
    ''' </summary>
    Dim veriliste As New List(Of sinavsatir)
    ''' <summary>
    ''' Counts sheet rows that match an existing depo row field for field and are therefore not
    ''' inserted again.
    ''' </summary>
    Dim birebiraynıveriler As Integer = 0
    Dim sinavdaogrencivarmi As Boolean = False
    Dim yuklenenverisayisi As Integer = 0
    ''' <summary>
    ''' a is the index of the next row timer_Tick handles and sayi is the number of rows read; the
    ''' run ends when a equals sayi.
    ''' </summary>
    Dim a As Integer = 0
    Dim sayi As Integer = 0


    ''' <summary>
    ''' Closing this window opens a new baslangic window.
    ''' </summary>
    Private Sub sinavyuklemeform_Closed(sender As Object, e As EventArgs) Handles Me.Closed
   
        Dim anaform As New baslangic
        anaform.Show()
    End Sub

    Private Sub sinavyuklemeform_Load(sender As Object, e As EventArgs) Handles Me.Loaded
        bar.Visibility = Windows.Visibility.Hidden
        ' Choosing an item here raises SelectionChanged, which enables kaydet and fills the exam
        ' fields.
        For i = 0 To geneldegiskenler.sinavlarliste.Count - 1 Step 1
            sinavlar.Items.Add(geneldegiskenler.sinavlarliste(i))
        Next
       
    End Sub

    Private Sub kaydet_Click(sender As Object, e As EventArgs) Handles kaydet.Click
        tebrikler.Visibility = Windows.Visibility.Hidden
        Dim dosyacagir As New Windows.Forms.OpenFileDialog
        dosyacagir.InitialDirectory = geneldegiskenler.yol
        dosyacagir.Filter = "Excel Şablonu |*.xls"
        If dosyacagir.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                ' An import still ticking is stopped before its counters are reset.
                If timer IsNot Nothing Then
                    timer.Stop()
                End If
                ' Counters and the list are reset so a second import starts again at row zero.
                a = 0
                artis = 0
                birebiraynıveriler = 0
                yuklenenverisayisi = 0
                veriliste.Clear()
                sayi = 0
                ' HDR=YES treats the first sheet row as headers, so the query below can select
                ' columns by their header names.
                Dim AktarmaBaglantisi As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & dosyacagir.FileName & "';Extended Properties=""Excel 8.0;HDR=YES;""")
                ' The 31 columns become veri(0) to veri(30) in this order: veri(0) institution
                ' code, veri(1) number, veri(2) name, veri(3) class. Rows whose Numarası is 0 are
                ' skipped.
                Dim AktarmaKomutu As New OleDbCommand("select KurumKodu,Numarası,AdıSoyadı,Sınıfı,TD,TY,TN,SD,SY,SN,DD,DY,DN,İD,İY,İN,MD,MY,MN,FD,FY,FN,ToD,ToY,ToN,LGS,S,O,İlçe,İl,G from [Sayfa1$] where Numarası<>0", AktarmaBaglantisi)
                AktarmaBaglantisi.Open()
                Try
                    Dim AktarmaOkuyucu As OleDbDataReader
                    AktarmaOkuyucu = AktarmaKomutu.ExecuteReader
                    While AktarmaOkuyucu.Read
                        Dim aktarılacakveri As New sinavsatir
                        For i = 0 To 30 Step 1
                            ' Values are upper-cased once here, so later comparisons against
                            ' upper-cased database text line up.
                            aktarılacakveri.veri(i) = AktarmaOkuyucu.Item(i).ToString.ToUpper
                        Next
                        veriliste.Add(aktarılacakveri)
                        sayi = sayi + 1
                    End While
                Finally
                    ' The Excel connection is closed even when a read fails; the error then
                    ' reaches the outer Catch.
                    AktarmaBaglantisi.Close()
                End Try

                ' With 40 rows each tick adds 2.5 to the bar. With no rows the first tick already
                ' finds a equal to sayi, so nothing is saved and only the summary runs.
                artis = 100 / sayi
                bar.Visibility = Windows.Visibility.Visible
                Try
                    ' The backup is taken from kveriler.mdb before any row is written, so undo
                    ' returns to this point. File errors are swallowed so the import still runs.
                    If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\yedekveriler.mdb") Then
                        My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\yedekveriler.mdb")
                    End If
                    My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\kveriler.mdb", geneldegiskenler.yol & "/veriler\yedekveriler.mdb")
                Catch ex As Exception
                End Try
                timer = New System.Windows.Threading.DispatcherTimer
                ' DispatcherTimer raises Tick on the UI thread, so rows are handled one at a time
                ' between UI updates and the bar can redraw.
                timer.Interval = TimeSpan.FromSeconds(0.01)
                AddHandler timer.Tick, AddressOf timer_Tick
                timer.Start()

            Catch ex As Exception
                ' Catches failures while opening or reading the sheet, such as a missing sheet or
                ' column. Errors raised later inside timer_Tick do not reach here.
                MsgBox("DOĞRU ŞABLONU YÜKLEDİĞİNİZDEN EMİN OLUN.")
            End Try
        End If

    End Sub
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' a reaches sayi after the last row, or one tick after a row set it to sayi - 1 on an
        ' error. In that second case hatavarmi still holds true.
        If a = sayi Then
            If hatavarmi = False Then
                tebrikler.Visibility = Windows.Visibility.Visible
            End If
            MsgBox(yuklenenverisayisi.ToString & " adet kayıt başarıyla kaydedildi." & Chr(13) & birebiraynıveriler.ToString & " adet kayıt zaten kayıtlı olduğundan tekrardan kaydedilmedi.", vbInformation, "TEBRİKLER")
            bar.Value = 0
            bar.Visibility = Windows.Visibility.Hidden
            timer.Stop()
            baslatkodlari()
            Exit Sub
        End If
        Dim devamedilsinmi As Boolean = False
        ' Per-row flags start false for each sheet row.
        sinavdaogrencivarmi = False
        hatavarmi = False
        ogrencikayitli = False
        Dim sorgu1 As String = "select * from depo"
        komut = New OleDbCommand(sorgu1, geneldegiskenler.baglanti)
        Dim okuyucu As OleDbDataReader
        geneldegiskenler.baglanti.Open()
        okuyucu = komut.ExecuteReader
        ' Every depo row is scanned and its columns are read by position: 0 is the exam name, 3
        ' the code and 4 the number, matching the INSERT column order.
        While (okuyucu.Read())
            ' veri(i) is compared with depo column i+3. Name and class (i = 2, 3) are skipped,
            ' since the stored values may come from the student register rather than the sheet.
            For i = 0 To 30 Step 1
                If i = 2 Then
                    Continue For
                End If
                If i = 3 Then
                    Continue For
                End If
                If veriliste.Item(a).veri(i).ToUpper <> okuyucu.Item(i + 3).ToString.ToUpper Then
                    Exit For
                End If
                ' Reaching i = 30 means no compared field differed. The flag is never reset per
                ' depo row, so one such row anywhere in the table marks the sheet row as a
                ' duplicate, whatever its exam name.
                If (i = 30) Then
                    devamedilsinmi = True
                End If
            Next
            ' A row with the same exam, institution code and number means this student already has
            ' an entry for this exam.
            If okuyucu.Item(0).ToString = sinavlar.Text.ToUpper Then
                If okuyucu.Item(3).ToString = veriliste.Item(a).veri(0).ToUpper Then
                    If okuyucu.Item(4).ToString = veriliste.Item(a).veri(1).ToUpper Then
                        sinavdaogrencivarmi = True
                    End If
                End If
            End If
            
        End While


        ' Closed before the INSERT reopens the connection, because calling Open on an already open
        ' OleDbConnection throws.
        geneldegiskenler.baglanti.Close()

        ' Order of checks: an exact duplicate is counted and skipped, then an existing entry for
        ' this exam is an error, and only then is the student register consulted.
        If devamedilsinmi = False Then
            If sinavdaogrencivarmi = False Then
                Dim ogrenciadi, ogrencisinif As String
                ogrenciadi = veriliste.Item(a).veri(2).ToUpper
                ogrencisinif = veriliste.Item(a).veri(3).ToUpper
                ' Looks the student up by number and institution in the shared list; the first
                ' match supplies the name and class.
                For i = 0 To geneldegiskenler.ogrenciler.Count - 1 Step 1
                    If geneldegiskenler.ogrenciler(i).numara = veriliste.Item(a).veri(1).ToUpper Then
                        If geneldegiskenler.ogrenciler(i).kurum = veriliste.Item(a).veri(0).ToUpper Then
                            ogrenciadi = geneldegiskenler.ogrenciler(i).isim
                            ogrencisinif = geneldegiskenler.ogrenciler(i).sinif
                            ogrencikayitli = True
                            Exit For
                        End If
                    End If
                Next
                If ogrencikayitli = True Then
                    ' OleDb binds ? markers by position, so parameter names are ignored and the
                    ' adds must follow the column list: 7 fixed values, 27 from veri(4) to
                    ' veri(30), and sinifseviye, for 35 in total.
                    Dim sorgu As String = "INSERT INTO depo(sinavadi,sinavtarihi,sinavyayini,kod,numarasi,adisoyadi,sinifi,turkced,turkcey,turkcen,sosd,sosy,sosn,dind,diny,dinn,ingd,ingy,ingn,matd,maty,matn,fend,feny,fenn,tod,toy,ton,lgs,dereces,dereceo,dereceilce,dereceil,dereceg,sinifseviye) VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    geneldegiskenler.baglanti.Open()
                    Dim komut2 As New OleDbCommand(sorgu, geneldegiskenler.baglanti)
                    ' Exam name, date, publisher and grade level come from the fields that
                    ' sinavlar_SelectionChanged filled.
                    komut2.Parameters.AddWithValue("@sinavadi", sinavlar.Text.ToUpper)
                    komut2.Parameters.AddWithValue("@sinavtarihi", sinavtarihi.Text.ToUpper)
                    komut2.Parameters.AddWithValue("@sinavyayini", yayin.Text.ToUpper)
                    komut2.Parameters.AddWithValue("@kod", veriliste.Item(a).veri(0).ToUpper)
                    komut2.Parameters.AddWithValue("@numarasi", veriliste.Item(a).veri(1).ToUpper)
                    komut2.Parameters.AddWithValue("@adisoyadi", ogrenciadi)
                    komut2.Parameters.AddWithValue("@sinifi", ogrencisinif)
                    For i = 4 To 30 Step 1
                        komut2.Parameters.AddWithValue("@veri" & i.ToString, veriliste.Item(a).veri(i).ToUpper)
                    Next
                    komut2.Parameters.AddWithValue("@sinifseviye", sinifduzeyi.Text.ToUpper)
                    komut2.ExecuteNonQuery()
                    geneldegiskenler.baglanti.Close()
                    yuklenenverisayisi = yuklenenverisayisi + 1

                Else
                    hatavarmi = True
                    MsgBox(veriliste.Item(a).veri(0).ToUpper & Chr(13) & veriliste.Item(a).veri(1).ToUpper & Chr(13) & veriliste.Item(a).veri(2).ToUpper & Chr(13) & veriliste.Item(a).veri(3).ToUpper & Chr(13) & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİ PROGRAMA KAYITLI DEĞİLDİR." & Chr(13) & "LÜTFEN ÖĞRENCİYİ PROGRAMA KAYDEDİP TEKRAR DENEYİNİZ.")
                    ' With a set to sayi - 1, the increment at the end makes a equal sayi, so the
                    ' next tick ends the run. Later rows are not imported, while rows already
                    ' inserted remain.
                    a = sayi - 1
                End If


            Else
                hatavarmi = True
                MsgBox(veriliste.Item(a).veri(0).ToUpper & Chr(13) & veriliste.Item(a).veri(1).ToUpper & Chr(13) & veriliste.Item(a).veri(2).ToUpper & Chr(13) & veriliste.Item(a).veri(3).ToUpper & Chr(13) & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİYE BU SINAV İÇİN FARKLI BİR BİLGİ GİRİŞİ YAPILMIŞ." & Chr(13) & "AYNI ÖĞRENCİYE AYNI SINAV İÇİN FARKLI İKİ VERİ GİRİŞİ YAPILAMAZ" & Chr(13) & "LÜTFEN DOĞRU SINAVA AİT VERİLERİ GİRDİĞİNİZDEN EMİN OLUNUZ.")
                a = sayi - 1
            End If
        Else
            birebiraynıveriler = birebiraynıveriler + 1
        End If

        geneldegiskenler.baglanti.Close()
        ' The bar is capped at 100. For example, with 3 rows artis is about 33.33, and the summed
        ' steps can round slightly past 100.
        If bar.Value + artis >= 100 Then
            bar.Value = 100
        Else
            bar.Value = bar.Value + artis
        End If


        ' Moves to the next sheet row for the following tick.
        a = a + 1
    End Sub

    Private Sub sablon_Click(sender As Object, e As EventArgs) Handles sablon.Click
        ' Opens the yol folder through the shell.
        System.Diagnostics.Process.Start(geneldegiskenler.yol)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MsgBox("Yedekleme İşlemi Başarılı")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Select Case MsgBox("Bu işlem en son yaptığınız sınav yüklemesini geri alır." & Chr(13) & " En son yüklemeyi geri almak istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "DİKKAT!")

            Case MsgBoxResult.Yes
                ' This overwrites the live database with the backup copy, so the shared connection
                ' must be closed at this point. Without a backup the live database is kept.
                If Not My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\yedekveriler.mdb") Then
                    MsgBox("Geri alınacak bir yükleme bulunamadı.", MsgBoxStyle.Exclamation, "DİKKAT!")
                    Exit Sub
                End If
                ' The backup file is not removed afterwards, so a repeated undo restores the same
                ' snapshot.
                My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\kveriler.mdb")
                My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\yedekveriler.mdb", geneldegiskenler.yol & "/veriler\kveriler.mdb")
                baslatkodlari()
                MsgBox("Geri Alma İşlemi Başarılı")
            Case MsgBoxResult.No

        End Select

    End Sub

   
    Private Sub sinavlar_SelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs) Handles sinavlar.SelectionChanged

        ' Import becomes possible only after an exam is chosen, so every inserted row carries that
        ' exam's values.
        kaydet.IsEnabled = True
        Dim sorgu4 As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu4, geneldegiskenler.baglanti)
        Dim okuyucu As OleDbDataReader
        geneldegiskenler.baglanti.Open()
        okuyucu = komut.ExecuteReader
        While okuyucu.Read
            ' Matches the selected item against the upper-cased first column. If several rows
            ' match, the last one's values remain. Column 3 is not read.
            If sinavlar.SelectedItem = okuyucu.Item(0).ToString.ToUpper Then
                sinavtarihi.Text = okuyucu.Item(1).ToString.ToUpper
                yayin.Text = okuyucu.Item(2).ToString.ToUpper
                sinifduzeyi.Text = okuyucu.Item(4).ToString.ToUpper
            End If
        End While
        geneldegiskenler.baglanti.Close()
    End Sub

    Private Sub yardim_MouseUp(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles yardim.MouseUp
        ' Opens the guide PDF under yol with the default viewer.
        System.Diagnostics.Process.Start(geneldegiskenler.yol & "/klavuz.pdf")
    End Sub

End Class
