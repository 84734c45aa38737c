' Manages student records in the ogrenciler table over the shared OleDb connection in
' basla.geneldegiskenler: a grid shows them from a shared DataTable, a form adds one student, a
' button deletes the selected one, and an .xls sheet can be bulk-imported. The import reads every
' sheet row into satirlar first. A DispatcherTimer then handles one row per tick, validating it,
' inserting it if it is new and advancing the progress bar. A failed check shows a message, stops
' the timer and clears the bar, so earlier rows stay inserted and later rows are not processed.
' listeyidoldur reloads the grid table and the shared ogrenciler list after every change, and each
' database step opens and closes the shared connection itself.
Imports System.Windows
Imports System.Windows.Threading
Imports System.Data.OleDb
Public Class ogrenciyukleme
    ''' <summary>
    ''' A new timer is created on each import, and its ticks drive the row-by-row processing in
    ''' timer_Tick.
    ''' </summary>
    Dim timer As DispatcherTimer
    Dim komut As OleDbCommand
    ''' <summary>
    ''' Rows read from the sheet. Each satir2's veri holds name, number, class and institution code
    ''' at indexes 0 to 3, matching the column order of the import's select.
    ''' </summary>
    Dim satirlar As New List(Of satir2)
    ''' <summary>
    ''' Index of the next sheet row to process. When it equals satirlar.Count the import is
    ''' finished.
    ''' </summary>
    Dim a As Integer = 0
    ''' <summary>
    ''' Progress bar step per row, which is 100 divided by the row count. For example, 8 rows give
    ''' 12.5 per row.
    ''' </summary>
    Dim barartis As Double = 0
    ''' <summary>
    ''' These validation flags are reset to True when an import starts. Any check that sets one to
    ''' False ends the import on that same row, so they are not reset between rows.
    ''' </summary>
    Dim seviyeformatauygunmu As Boolean = True
    Dim taksimformatauygunmu As Boolean = True
    Dim harflerformatauygunmu As Boolean = True
    Dim ogrencinumarasisayimi As Boolean = True
    Dim kurumkodusayimi As Boolean = True
    ''' <summary>
    ''' Counts sheet rows skipped because a student with the same number and institution code was
    ''' already stored. yuklenenverisayisi counts inserted rows, and both appear in the final
    ''' summary.
    ''' </summary>
    Dim birebiraynıveriler As Integer = 0
    Dim yuklenenverisayisi As Integer = 0
    ''' <summary>
    ''' Closing this window opens a new baslangic window.
    ''' </summary>
    Private Sub ogrenciyukleme_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim geri As New baslangic
        geri.Show()
    End Sub

    Private Sub ogrenciyukleme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Binding to the table's DefaultView lets rows added to or cleared from the shared table
        ' appear without rebinding.
        Me.DataGridView1.ItemsSource = basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView
        ' Fills the institution code combo from the shared kurumlarliste.
        For i As Integer = 0 To basla.geneldegiskenler.kurumlarliste.Count - 1
            Me.kurumkodu.Items.Add(basla.geneldegiskenler.kurumlarliste(i).kurumkodu)
        Next
        ' Columns 0 to 2 hold the code, class and number. The wider column 3 holds the name, in
        ' the order listeyidoldur fills them.
        Me.DataGridView1.Columns(0).Width = 100
        Me.DataGridView1.Columns(1).Width = 100
        Me.DataGridView1.Columns(2).Width = 100
        Me.DataGridView1.Columns(3).Width = 440
    End Sub
    ''' <summary>
    ''' Rebuilds both the grid table and the shared ogrenciler list from the database, clearing both
    ''' first so no rows are duplicated. Every value is uppercased on load.
    ''' </summary>
    Private Sub listeyidoldur()
        basla.geneldegiskenler.veritablosuogrenciyukleme.Clear()
        basla.geneldegiskenler.ogrenciler.Clear()
        Dim cmbSql As String = "select * from ogrenciler"
        komut = New OleDbCommand(cmbSql, basla.geneldegiskenler.baglanti)
        basla.geneldegiskenler.baglanti.Open()
        Dim reader As OleDbDataReader = komut.ExecuteReader
        While reader.Read
            ' Positional reads take columns 0 to 3 as kod, sinifi, numarasi and adisoyadi, the
            ' same order the INSERT and DELETE statements in this class use.
            basla.geneldegiskenler.veritablosuogrenciyukleme.Rows.Add({reader(0).ToString.ToUpper, reader(1).ToString.ToUpper, reader(2).ToString.ToUpper, reader(3).ToString.ToUpper})
            Dim yenio As New ogrenci
            yenio.isim = reader(3).ToString.ToUpper
            yenio.numara = reader(2).ToString.ToUpper
            yenio.sinif = reader(1).ToString.ToUpper
            yenio.kurum = reader(0).ToString.ToUpper
            basla.geneldegiskenler.ogrenciler.Add(yenio)
        End While
        basla.geneldegiskenler.baglanti.Close()

    End Sub
    Private Sub kurumsil_Click(sender As Object, e As RoutedEventArgs) Handles kurumsil.Click
        ' The grid's selected index is used as the row index into the table's view, which the
        ' grid sorts; -1 means nothing is selected.
        Dim satir As Integer = Me.DataGridView1.SelectedIndex
        ' Exits when nothing is selected or the index lies outside the table.
        If satir < 0 Or satir >= basla.geneldegiskenler.veritablosuogrenciyukleme.Rows.Count Then
            Exit Sub
        End If
        Dim emin As MsgBoxResult
        Dim deletesorgu As String
        Dim silkomut As OleDbCommand
        ' The confirmation shows all four fields of the selected row before anything is deleted.
        emin = MsgBox(basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(0).ToString & vbCr & basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(1).ToString & vbCr & basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(2).ToString & vbCr & basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(3).ToString & vbCr & vbCr & "Yukarıdaki öğrenciyi silmek istediğinizden emin misin?", vbYesNo, "EMİN MİSİN?")
        If emin = vbYes Then
            ' When the checkbox is ticked, rows in depo matching the same four values are deleted
            ' first, before the student row itself.
            If CheckBox1.IsChecked = True Then
                ' OleDb binds ? placeholders by the order the parameters are added, not by their
                ' names. The four AddWithValue calls must therefore stay in kod, sinifi, numarasi,
                ' adisoyadi order.
                deletesorgu = "DELETE FROM depo WHERE kod=? AND sinifi=? AND numarasi=? AND adisoyadi=? "
                silkomut = New OleDbCommand(deletesorgu, basla.geneldegiskenler.baglanti)
                silkomut.Parameters.AddWithValue("kod", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(0).ToString)
                silkomut.Parameters.AddWithValue("sinifi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(1).ToString)
                silkomut.Parameters.AddWithValue("numarasi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(2).ToString)
                silkomut.Parameters.AddWithValue("adisoyadi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(3).ToString)
                basla.geneldegiskenler.baglanti.Open()
                silkomut.ExecuteNonQuery()
                basla.geneldegiskenler.baglanti.Close()
            End If
            ' The match is on all four fields, so every ogrenciler row identical in those four
            ' values is removed.
            deletesorgu = "DELETE FROM ogrenciler WHERE kod=? AND sinifi=? AND numarasi=? AND adisoyadi=? "
            silkomut = New OleDbCommand(deletesorgu, basla.geneldegiskenler.baglanti)
            silkomut.Parameters.AddWithValue("kod", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(0).ToString)
            silkomut.Parameters.AddWithValue("sinifi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(1).ToString)
            silkomut.Parameters.AddWithValue("numarasi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(2).ToString)
            silkomut.Parameters.AddWithValue("adisoyadi", basla.geneldegiskenler.veritablosuogrenciyukleme.DefaultView(satir).Item(3).ToString)
            basla.geneldegiskenler.baglanti.Open()
            silkomut.ExecuteNonQuery()
            basla.geneldegiskenler.baglanti.Close()
            ' Reloads so the grid reflects the deletion.
            listeyidoldur()
        End If
    End Sub

    Private Sub kurumkodu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles kurumkodu.SelectionChanged
        ' Refills the class combo for the chosen institution. siniflar column 0 is compared with
        ' the selected code, and column 1 supplies the class name, uppercased.
        Me.ComboBox1.Items.Clear()
        Dim cmbSql As String = "select * from siniflar"
        komut = New OleDbCommand(cmbSql, basla.geneldegiskenler.baglanti)
        basla.geneldegiskenler.baglanti.Open()
        ' The whole siniflar table is read, and the filtering happens in the loop below.
        Dim reader As OleDbDataReader = komut.ExecuteReader

        While reader.Read
            If kurumkodu.SelectedItem = reader(0) Then
                Me.ComboBox1.Items.Add(reader(1).ToString.ToUpper)
            End If
        End While
        basla.geneldegiskenler.baglanti.Close()
    End Sub

    Private Sub bilgi_Click(sender As Object, e As EventArgs) Handles bilgi.Click
        MsgBox("öğrenci listesi şablonu.xml şablon dosyasındaki başlıkların isimlerini değiştirmeyin! Çünkü kodları o başlıklara göre yazdım, değiştirirseniz program öğrenci listesi şablonu.xml dosyasını okuyamayacaktır." & vbCr & "Kayıtlı olmayan bir kuruma öğrenci kaydedilebilir fakat bu öğrenciler ile ilgili istatistiklere erişmek için kurumu kaydetmelisiniz.", vbInformation, "ÖNEMLİ BİLGİ")
    End Sub

    Private Sub sablon_Click(sender As Object, e As EventArgs) Handles sablon.Click
        ' Opens the yol path with its default handler. The same path is the import dialog's start
        ' folder and the base for klavuz.pdf.
        System.Diagnostics.Process.Start(basla.geneldegiskenler.yol)

    End Sub

    Private Sub excelpaneliac_Click(sender As Object, e As EventArgs) Handles excelpaneliac.Click
        Try
            ' Clears the previous import's rows, even if the dialog is then cancelled.
            satirlar.Clear()
            Dim OpenFileDialog1 As New Windows.Forms.OpenFileDialog 'Dialog penceremizi oluşturuyoruz.
            OpenFileDialog1.InitialDirectory = basla.geneldegiskenler.yol 'Dialogumuzun açılış yerini belirtiyoruz.
            OpenFileDialog1.Filter = "Excel Şablonu |*.xls" 'Filitremizi uzantı olarak belirliyoruz.
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then 'Dialog açıldıktan ve bir dosya seçildğinde yapılacak işlemler.
                ' Resets the flags and counters so a new import starts clean.
                seviyeformatauygunmu = True
                taksimformatauygunmu = True
                harflerformatauygunmu = True
                ogrencinumarasisayimi = True
                kurumkodusayimi = True
                birebiraynıveriler = 0
                yuklenenverisayisi = 0
                ' Jet 4.0 opens the chosen workbook as Excel 8.0. With HDR=YES the first sheet row
                ' supplies the column names used in the select below.
                Dim cnn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & OpenFileDialog1.FileName & "';Extended Properties=""Excel 8.0;HDR=YES;""")
                ' Reads sheet Sayfa1 and skips rows whose AdıSoyadı is empty. The selected column
                ' order maps to veri(0) through veri(3).
                Dim cmd As New OleDbCommand("select AdıSoyadı,Numarası,Sınıfı,KurumKodu from [Sayfa1$] where AdıSoyadı<>''", cnn)
                cnn.Open()
                Try
                    Dim dtr As OleDbDataReader = cmd.ExecuteReader
                    While dtr.Read
                        Dim satir As New satir2
                        For c As Integer = 0 To 3
                            ' An empty cell comes back as DBNull, whose ToString is an empty
                            ' string. The length checks in timer_Tick rely on this to catch
                            ' missing values.
                            satir.veri(c) = dtr(c).ToString
                        Next
                        satirlar.Add(satir)
                    End While
                Finally
                    ' The workbook connection closes even when reading fails. The outer Catch then
                    ' shows its message.
                    cnn.Close()
                End Try
                a = 0
                ' With zero rows the Double division gives Infinity rather than an error. The
                ' first tick then sees a = 0 = Count and finishes at once with zero counts.
                barartis = (100 / satirlar.Count)
                timer = New DispatcherTimer()
                ' A 10 ms interval with one row per tick lets the window repaint the progress bar
                ' between rows.
                timer.Interval = TimeSpan.FromSeconds(0.01)
                AddHandler timer.Tick, AddressOf timer_Tick
                timer.Start()

            End If
        Catch ex As Exception
            ' Any exception in this block, including failing to open the workbook, shows this one
            ' message.
            MsgBox("ŞABLON DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ.")
        End Try
    End Sub
    ''' <summary>
    ''' Handles one sheet row per tick. The checks run in this order: class present, class level,
    ''' slash position, letters after the slash, six-digit institution code, class registered for
    ''' that institution, number present and all digits, and name present. Then comes the duplicate
    ''' check and the insert. The first failure reports the row and stops the import.
    ''' </summary>
    Private Sub timer_Tick(sender As Object, e As EventArgs)
        ' All rows are done: stop the timer, reload from the database, clear the bar and report
        ' the counts.
        If a = satirlar.Count Then
            timer.Stop()
            listeyidoldur()
            bar.Value = 0
            MsgBox(yuklenenverisayisi.ToString & " adet kayıt başarıyla kaydedildi." & vbCr & birebiraynıveriler.ToString & " adet kayıt zaten kayıtlı olduğundan tekrardan kaydedilmedi.", vbInformation, "TEBRİKLER")
        Else
            ' An empty class stops the import. This also keeps the Substring(0, 1) calls below
            ' from running on an empty string.
            If satirlar(a).veri(2).Length = 0 Then
                MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN SINIF BİLGİSİNİN YAZILDIĞINDAN EMİN OLUN." & vbCr & "EĞER YAZILMIŞSA DOĞRU YAZILIP YAZILMADIĞINI KONTROL EDİP TEKRAR DENEYİNİZ.")
                timer.Stop()
                bar.Value = 0
                Exit Sub
            Else
                ' Class level check. A class starting with 1 needs 0, 1 or 2 as its second
                ' character, giving levels 10 to 12, or a slash for level 1. Any other class must
                ' start with a digit from 1 to 9. A letter, space or symbol in front fails here.
                If satirlar(a).veri(2).ToUpper.Substring(0, 1) = "1" Then
                    Dim varmi As Boolean = False
                    Dim sıra As Integer = 0
                    While sıra < 3
                        ' Mid returns an empty string past the end, so a class of just "1" matches
                        ' neither test and fails the level check. "12/A" matches at sıra = 2, and
                        ' "1/B" matches on the slash.
                        If Mid(satirlar(a).veri(2), 2, 1) = sıra.ToString Or Mid(satirlar(a).veri(2), 2, 1) = "/" Then
                            varmi = True
                            Exit While
                        End If
                        sıra += 1
                    End While
                    If varmi = False Then
                        seviyeformatauygunmu = False
                    End If
                Else
                    Dim varmi As Boolean = False
                    Dim sayi As Integer = 1
                    While sayi < 10
                        ' The loop starts at 1, so "9/C" passes with sayi = 9 while "0/A" fails.
                        If satirlar(a).veri(2).ToUpper.Substring(0, 1) = sayi.ToString Then
                            varmi = True
                            Exit While
                        End If
                        sayi += 1
                    End While
                    If varmi = False Then
                        seviyeformatauygunmu = False
                    End If
                End If
                ' Slash position check. "1/" and other single-digit levels need the slash as the
                ' second character, and levels 10 to 12 need it as the third. For example, "11A"
                ' fails because its third character is not a slash, and "9" fails because Mid
                ' returns an empty string.
                If seviyeformatauygunmu = True Then
                    If satirlar(a).veri(2).ToUpper.Substring(0, 1) = "1" Then
                        If Not satirlar(a).veri(2).ToUpper.Substring(1, 1) = "/" Then
                            Dim icsıra As Integer = 0
                            Dim varmi As Boolean = False
                            While icsıra < 3
                                If satirlar(a).veri(2).ToUpper.Substring(1, 1) = icsıra.ToString Then
                                    varmi = True
                                    Exit While
                                End If
                                icsıra += 1
                            End While
                            If varmi = True Then
                                If Not Mid(satirlar(a).veri(2), 3, 1) = "/" Then
                                    taksimformatauygunmu = False
                                End If
                            End If
                        End If
                    Else
                        If Not Mid(satirlar(a).veri(2), 2, 1) = "/" Then
                            taksimformatauygunmu = False
                        End If
                    End If
                Else
                    ' Reached when the level check above failed.
                    MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN SINFINDAKİ SINIF SEVİYESİ SAYILARDAN OLUŞMALI." & vbCr & "LÜTFEN SINIF BİLGİSİNDE SEMBOL, BOŞLUK VEYA HARF VARSA DÜZELTİP TEKRAR DENEYİNİZ.")
                    timer.Stop()
                    bar.Value = 0
                    Exit Sub
                End If
                ' Every character after the slash must be one of the uppercase Turkish letters in
                ' harfler. When nothing follows the slash there is nothing to check here, and the
                ' class still has to match a registered one below.
                If taksimformatauygunmu = True Then
                    Dim harfler As String = "ABCÇDEFGĞHIİJKLMNOÖPRSŞTUÜVYZ"
                    ' The letters start after the slash: at index 2 for forms like "9/" or "1/",
                    ' and at index 3 for "12/".
                    If satirlar(a).veri(2).ToUpper.Substring(1, 1) = "/" Then
                        For c = 2 To satirlar(a).veri(2).Length - 1
                            Dim varmi As Boolean = False
                            Dim sira As Integer = 0
                            While sira < harfler.Length
                                ' Each character is compared with every letter in harfler. The
                                ' scan does not stop at a match, but only varmi matters.
                                If satirlar(a).veri(2).ToUpper.Chars(c) = harfler.Chars(sira) Then
                                    varmi = True
                                End If
                                sira += 1
                            End While
                            If varmi = False Then
                                harflerformatauygunmu = False
                                Exit For
                            End If
                        Next
                    ElseIf satirlar(a).veri(2).ToUpper.Substring(2, 1) = "/" Then
                        For c = 3 To satirlar(a).veri(2).Length - 1
                            Dim varmi As Boolean = False
                            Dim sira As Integer = 0
                            While sira < harfler.Length
                                If satirlar(a).veri(2).ToUpper.Chars(c) = harfler.Chars(sira) Then
                                    varmi = True
                                End If
                                sira += 1
                            End While
                            If varmi = False Then
                                harflerformatauygunmu = False
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' Reached when the slash check failed.
                    MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN SINIFINDAKİ TAKSİM İŞARETİ (/) FORMATA UYGUN DEĞİL." & vbCr & "LÜTFEN BOŞLUK VARSA SİLİN VEYA TAKSİM İŞARETİ YOKSA EKLEYİP TEKRAR DENEYİNİZ.")
                    timer.Stop()
                    bar.Value = 0
                    Exit Sub
                End If
                If harflerformatauygunmu = True Then
                    ' The institution code must be exactly 6 characters long, and the loop below
                    ' then requires each one to be a digit from 0 to 9.
                    If satirlar(a).veri(3).Length <> 6 Then
                        MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN KURUM KODU 6 TANE RAKAMLARDAN OLUŞMALIDIR." & vbCr & "KURUM KODUNDA SEMBOL, HARF VEYA BOŞLUK VARSA DÜZELTİP TEKRAR DENEYİNİZ.")
                        timer.Stop()
                        bar.Value = 0

                        Exit Sub
                    End If
                    For c As Integer = 0 To satirlar(a).veri(3).Length - 1
                        Dim varmi As Boolean = False
                        Dim sıra As Integer = 0
                        While sıra < 10
                            ' Indexing the string gives a Char, which is compared with the
                            ' one-digit string for sıra.
                            If satirlar(a).veri(3)(c) = sıra.ToString Then
                                varmi = True
                                Exit While
                            End If
                            sıra += 1
                        End While
                        If varmi = False Then

                            kurumkodusayimi = False
                            Exit For
                        End If
                    Next
                    If kurumkodusayimi = False Then
                        MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN KURUM KODU SADECE RAKAMLARDAN OLUŞMALIDIR." & vbCr & "KURUM KODUNDA SEMBOL, HARF VEYA BOŞLUK VARSA DÜZELTİP TEKRAR DENEYİNİZ.")
                        timer.Stop()
                        bar.Value = 0
                        Exit Sub
                    End If
                    ' The class must be registered in siniflar for this institution. Column 0 must
                    ' equal the sheet code exactly, and column 1 must equal the uppercased class,
                    ' so sheet values "123456" and "9/a" match a stored row "123456", "9/A".
                    Dim sinifbilgisivarmi As Boolean = False
                    Dim cmbSql As String = "select * from siniflar"
                    komut = New OleDbCommand(cmbSql, basla.geneldegiskenler.baglanti)
                    basla.geneldegiskenler.baglanti.Open()
                    Dim reader As OleDbDataReader = komut.ExecuteReader

                    While reader.Read
                        If reader(0).ToString = satirlar(a).veri(3) Then
                            If reader(1).ToString = satirlar(a).veri(2).ToUpper Then
                                sinifbilgisivarmi = True
                            End If
                        End If
                    End While

                    basla.geneldegiskenler.baglanti.Close()
                    If sinifbilgisivarmi = False Then
                        MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN SINIFI PROGRAMA KAYITLI DEĞİL." & vbCr & "SINIF BİLGİLERİNİ EKSİKSİZ GİRDİĞİNİZDEN EMİNSENİZ, ÖĞRENCİYE AİT SINIF BİLGİSİNİ KONTROL EDİNİZ.")
                        timer.Stop()
                        bar.Value = 0
                        Exit Sub
                    End If
                    ' The student number must be non-empty. The loop below then requires every
                    ' character to be a digit.
                    If satirlar(a).veri(1).Length = 0 Then
                        MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN NUMARASININ YAZILDIĞINDAN EMİN OLUN." & vbCr & "EĞER YAZILMIŞSA DOĞRU YAZILIP YAZILMADIĞINI KONTROL EDİP TEKRAR DENEYİNİZ.")
                        timer.Stop()
                        bar.Value = 0
                        Exit Sub
                    End If
                    For c As Integer = 0 To satirlar(a).veri(1).Length - 1
                        Dim varmi As Boolean = False
                        Dim sıra As Integer = 0
                        While sıra < 10
                            If satirlar(a).veri(1)(c) = sıra.ToString Then
                                varmi = True
                                Exit While
                            End If
                            sıra += 1
                        End While
                        If varmi = False Then
                            ogrencinumarasisayimi = False
                            Exit For
                        End If
                    Next
                    If ogrencinumarasisayimi = True Then
                        If satirlar(a).veri(0).Length = 0 Then
                            MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN İSMİNİN DOĞRU YAZILDIĞINDAN EMİN OLUN." & vbCr & "İSMİNİ DÜZELTİP TEKRAR DENEYİNİZ.")
                            timer.Stop()
                            bar.Value = 0
                            Exit Sub
                        End If
                        ' A row counts as already stored when an existing student has the same
                        ' number (column 2) and institution code (column 0). Class and name are
                        ' ignored, and such rows are counted and skipped, not updated.
                        Dim ikincikontrol As Boolean = False
                        Dim kayitkontrolkomutu As String = "select * from ogrenciler"
                        komut = New OleDbCommand(kayitkontrolkomutu, basla.geneldegiskenler.baglanti)
                        basla.geneldegiskenler.baglanti.Open()
                        Dim kayitkontrolreader As OleDbDataReader = komut.ExecuteReader
                        While kayitkontrolreader.Read
                            If satirlar(a).veri(1).ToUpper = kayitkontrolreader(2).ToString.ToUpper Then
                                If satirlar(a).veri(3).ToUpper = kayitkontrolreader(0).ToString.ToUpper Then
                                    ikincikontrol = True
                                End If
                            End If
                        End While
                        basla.geneldegiskenler.baglanti.Close()
                        If Not ikincikontrol Then
                            Dim query As String
                            ' Values are stored uppercased, in the same parameter order as the
                            ' column list.
                            query = "INSERT INTO ogrenciler(kod,sinifi,numarasi,adisoyadi) VALUES(?,?,?,?)"
                            basla.geneldegiskenler.baglanti.Open()


                            Dim eklekomut As OleDbCommand
                            eklekomut = New OleDbCommand(query, basla.geneldegiskenler.baglanti)
                            eklekomut.Parameters.AddWithValue("kod", satirlar(a).veri(3).ToUpper)
                            eklekomut.Parameters.AddWithValue("sinifi", satirlar(a).veri(2).ToUpper)
                            eklekomut.Parameters.AddWithValue("numarasi", satirlar(a).veri(1).ToUpper)
                            eklekomut.Parameters.AddWithValue("adisoyadi", satirlar(a).veri(0).ToUpper)
                            eklekomut.ExecuteNonQuery()

                            basla.geneldegiskenler.baglanti.Close()
                            ' Adding the row to the grid table makes the grid grow during the
                            ' import. The final listeyidoldur call replaces these rows with a
                            ' fresh read.
                            basla.geneldegiskenler.veritablosuogrenciyukleme.Rows.Add({satirlar(a).veri(3).ToUpper, satirlar(a).veri(2).ToUpper, satirlar(a).veri(1).ToUpper, satirlar(a).veri(0).ToUpper})
                            yuklenenverisayisi += 1
                        Else
                            birebiraynıveriler += 1

                        End If
                    Else
                        MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN NUMARASI SADECE RAKAMLARDAN OLUŞMALIDIR." & vbCr & "NUMARASINDA SEMBOL, HARF VEYA BOŞLUK VARSA DÜZELTİP TEKRAR DENEYİNİZ.")
                        timer.Stop()
                        bar.Value = 0
                        Exit Sub
                    End If

                Else
                    ' Reached when a character after the slash is not in harfler.
                    MsgBox(satirlar(a).veri(0).ToUpper & vbCr & satirlar(a).veri(1).ToUpper & vbCr & satirlar(a).veri(2).ToUpper & vbCr & satirlar(a).veri(3).ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİNİN SINIFINDAKİ HARFLER FORMATA UYGUN DEĞİL." & vbCr & "LÜTFEN SINIF BİLGİSİNİ DÜZELTİP TEKRAR DENEYİNİZ.")
                    timer.Stop()
                    bar.Value = 0
                    Exit Sub
                End If
            End If
            ' Repeated fractional steps can overshoot, so the bar is clamped at 100. For example,
            ' 3 rows add 33.33 each.
            If bar.Value + barartis >= 100 Then
                bar.Value = 100
            Else
                bar.Value += barartis
            End If

            ' The index only advances after a row is inserted or counted as a duplicate. If an
            ' import stops on a bad row, running it again restarts at row 0, and the rows already
            ' inserted are then counted as duplicates.
            a += 1
        End If
    End Sub
    ''' <summary>
    ''' Adds one student from the form after checking for an existing student with the same number
    ''' in that institution.
    ''' </summary>
    Private Sub kaydet_Click(sender As Object, e As RoutedEventArgs) Handles kaydet.Click
        Dim sonuc As Integer = 0
        ' All four fields are required.
        If kurumkodu.Text = "" Or ComboBox1.Text = "" Or ogrencino.Text = "" Or ogrenciadi.Text = "" Then
            MsgBox("Öğrenci bilgilerini eksiksiz giriniz.", MsgBoxStyle.Exclamation, "DİKKAT")
        Else
            For i As Integer = 0 To basla.geneldegiskenler.veritablosuogrenciyukleme.Rows.Count - 1
                ' Checks the loaded grid table rather than querying the database. As in the
                ' import, a match needs the same code (column 0) and number (column 2). The table
                ' values are already uppercase from listeyidoldur.
                If basla.geneldegiskenler.veritablosuogrenciyukleme.Rows(i).Item(0).ToString = kurumkodu.Text.ToUpper And basla.geneldegiskenler.veritablosuogrenciyukleme.Rows(i).Item(2).ToString = ogrencino.Text.ToUpper Then
                    sonuc = 1
                End If
            Next
            If sonuc = 1 Then
                MsgBox("Bu kurumda aynı numaraya sahip başka bir öğrenci var.", MsgBoxStyle.Exclamation, "KAYIT MEVCUT")
            Else
                Dim query As String
                query = "INSERT INTO ogrenciler(kod,sinifi,numarasi,adisoyadi) VALUES(?,?,?,?)"



                basla.geneldegiskenler.baglanti.Open()


                Dim eklekomut As OleDbCommand
                eklekomut = New OleDbCommand(query, basla.geneldegiskenler.baglanti)
                eklekomut.Parameters.AddWithValue("kod", kurumkodu.Text.ToUpper)
                eklekomut.Parameters.AddWithValue("sinifi", ComboBox1.Text.ToUpper)
                eklekomut.Parameters.AddWithValue("numarasi", ogrencino.Text.ToUpper)
                eklekomut.Parameters.AddWithValue("adisoyadi", ogrenciadi.Text.ToUpper)
                eklekomut.ExecuteNonQuery()


                basla.geneldegiskenler.baglanti.Close()
                ' Reloads the grid first. The message then echoes the values still in the boxes.
                listeyidoldur()
                MsgBox(kurumkodu.Text.ToUpper & vbCr & ComboBox1.Text.ToUpper & vbCr & ogrencino.Text.ToUpper & vbCr & ogrenciadi.Text.ToUpper & vbCr & "YUKARIDA BİLGİLERİ BULUNAN ÖĞRENCİ BAŞARI İLE EKLENDİ.", vbInformation, "BAŞARILI")

                ' Only the name and number are cleared, so the institution and class stay selected
                ' for the next entry.
                ogrenciadi.Text = ""
                ogrencino.Text = ""
            End If
        End If
    End Sub

    Private Sub yardim_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles yardim.MouseUp
            ' Opens klavuz.pdf from the yol folder with its default handler.
            System.Diagnostics.Process.Start(basla.geneldegiskenler.yol & "/klavuz.pdf")
    End Sub

End Class
