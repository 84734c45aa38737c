' Builds exam comparison reports from an OleDb database and writes them into copies of Excel
' templates. There are three kinds: one institution's grade summary against all rows, a ranking of
' every school that sat one exam, and section comparisons over all exams (Panel3) or one exam
' (Panel4). Combo-box handlers query siniflar, sinavlar and depo to fill the next choice. Report
' buttons start DispatcherTimers whose ticks do the work, so the dispatcher can redraw the wait
' panel and progress bar between steps. The school ranking chains Timer1, Timer5 and Timer6
' through shared fields. Each query opens and closes the shared connection itself, and sifirla
' restores the loaded state.
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows
Imports System.Windows.Threading
Imports Microsoft.Office.Interop

Public Class raporlamak
    ''' <summary>
    ''' Timer3 builds kurumlistesi and Timer4 fills the exam list, each in a single tick. Timer1
    ''' prepares the school ranking and hands over to Timer5, which handles one school per tick,
    ''' then to Timer6, which writes one school sheet per tick. Timer2 builds the section reports of
    ''' both Panel3 and Panel4. Each is created anew on its button's click.
    ''' </summary>
    Dim Timer1 As DispatcherTimer
    Dim Timer2 As DispatcherTimer
    Dim Timer3 As DispatcherTimer
    Dim Timer4 As DispatcherTimer
    Dim Timer5 As DispatcherTimer
    Dim Timer6 As DispatcherTimer
    ''' <summary>
    ''' The genel fields are sums over every depo row of the chosen grade, and the kurum fields are
    ''' sums over the rows of the chosen institution only. Both are filled by raporla_Click. The two
    ''' puansayisi counters count rows and serve as the divisor for every average written there,
    ''' including the subject nets. Timer1 reuses kurumpuantoplami as a per-school scratch sum.
    ''' </summary>
    Dim genelpuantoplami As Double = 0
    Dim genelpuansayisi As Integer = 0
    Dim kurumpuantoplami As Double = 0
    Dim kurumpuansayisi As Integer = 0
    Dim genelturkcenet As Double = 0
    Dim kurumturkcenet As Double = 0

    Dim genelsosnet As Double = 0
    Dim kurumsosnet As Double = 0

    Dim genelfennet As Double = 0
    Dim kurumfennet As Double = 0

    Dim geneldinnet As Double = 0
    Dim kurumdinnet As Double = 0

    Dim genelingnet As Double = 0
    Dim kurumingnet As Double = 0

    Dim genelmatnet As Double = 0
    Dim kurummatnet As Double = 0
    ''' <summary>
    ''' okullistesi holds one okul per kurumlar row, with the code from column 0 and the name from
    ''' column 1, in the same order as the three institution combo boxes. sinavagirenokullistesi is
    ''' refilled by Timer1 with the schools that have at least one entrant in the selected exam. Its
    ''' order changes with every ranking sort.
    ''' </summary>
    Dim okullistesi As New List(Of okul)
    Dim sinavagirenokullistesi As New List(Of okul)
    ''' <summary>
    ''' These two are not schools. They hold, per subject field, the highest school value and the
    ''' unweighted mean of the school values. Timer5's final phase fills them and Timer6 copies them
    ''' onto every school sheet.
    ''' </summary>
    Dim enyuksekokul As okul
    Dim ilceortalamasi As okul
    ''' <summary>
    ''' Timer3 fills this with one kurum per institution, listing its distinct grade levels.
    ''' kurumkodu_SelectedIndexChanged reads it to offer only the grades that another institution
    ''' also has, so that combo box stays empty until derskarsilastirma has been clicked.
    ''' </summary>
    Dim kurumlistesi As New List(Of kurum)
    Dim komut As OleDbCommand
    Dim komut2 As OleDbCommand
    ''' <summary>
    ''' Excel starts with the first school or section report, so a window closed without one starts
    ''' none. Timer1 and Timer2 open their workbooks in this instance.
    ''' </summary>
    Dim xluygulama As Excel.Application
    ''' <summary>
    ''' This is the workbook and sheet of the running school or section report. Timer5 writes
    ''' summary rows into xlsayfa and Timer6 copies it once per school. Timer2 points xlsayfa at
    ''' Sayfa2 of its own workbook, so these fields are overwritten by whichever report ran last.
    ''' </summary>
    Dim xlkitap As Excel.Workbook
    Dim xlsayfa As Excel.Worksheet
    Dim geciciokul As okul
    ''' <summary>
    ''' Progress step per school, 40 divided by the number of entering schools. With 8 schools it is
    ''' 5: Timer5 moves the bar from 10 to 50, its final phase sets 60, and Timer6's 8 sheets bring
    ''' it to 100. With 3 schools each step is about 13.3.
    ''' </summary>
    Dim ilerle As Double
    ''' <summary>
    ''' Tick cursors. sayi1 counts up through sinavagirenokullistesi in Timer5. sayi2 counts down
    ''' from the last index in Timer6, which stops when it reaches -1.
    ''' </summary>
    Dim sayi1 As Integer = 0
    Dim sayi2 As Integer = 0
    ''' <summary>
    ''' Holds "Net" or "Puan" when set by the Panel3 buttons, and "sinavNet" or "sinavPuan" when set
    ''' by the Panel4 buttons. Timer2 picks its combo boxes, its template and the rows it filters
    ''' from this value.
    ''' </summary>
    Dim subekarsilastirmacinsi As String = ""

    ''' <summary>
    ''' Closing this window opens a new baslangic window.
    ''' </summary>
    Private Sub raporlamak_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim pencere As New baslangic
        pencere.Show()
    End Sub

    ''' <summary>
    ''' Hides all four panels and fills the three institution combo boxes and okullistesi from the
    ''' same kurumlar query. Other handlers use a combo box's SelectedIndex as an index into
    ''' geneldegiskenler.kurumlarliste. Those handlers depend on that list having the same order as
    ''' this query's rows.
    ''' </summary>
    Private Sub raporlamak_Load(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Panel1.Visibility = Visibility.Hidden
        Panel2.Visibility = Visibility.Hidden
        Panel3.Visibility = Visibility.Hidden
        Panel4.Visibility = Visibility.Hidden
        enyuksekokul = New okul
        ilceortalamasi = New okul
        Dim okur As OleDbDataReader
        Dim sorgu As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        okur = komut.ExecuteReader
        While okur.Read
            ' Names are stored upper-cased, and the codes stored in okullistesi are upper-cased
            ' too. Timer1 compares them with upper-cased depo values.
            kurumkodu.Items.Add(okur.Item(1).ToString.ToUpper)
            kurumkodu2.Items.Add(okur.Item(1).ToString.ToUpper)
            kurumkodu3.Items.Add(okur.Item(1).ToString.ToUpper)
            Dim yenikurum As New okul
            yenikurum.okulkodu = okur.Item(0).ToString.ToUpper
            yenikurum.okuladi = okur.Item(1).ToString.ToUpper
            okullistesi.Add(yenikurum)
        End While
        geneldegiskenler.baglanti.Close()
    End Sub
    ''' <summary>
    ''' Zeroes every total and clears every list and combo box, then repeats the Load query, so the
    ''' window is back in its loaded state. sinavsec is refilled only by Timer4 and kurumlistesi
    ''' only by Timer3. Their buttons must be clicked again before the school report or the grade
    ''' list of kurumkodu has anything to show.
    ''' </summary>
    Private Sub sifirla()
        genelpuantoplami = 0
        genelpuansayisi = 0
        kurumpuantoplami = 0
        kurumpuansayisi = 0
        genelturkcenet = 0
        kurumturkcenet = 0

        genelsosnet = 0
        kurumsosnet = 0

        genelfennet = 0
        kurumfennet = 0

        geneldinnet = 0
        kurumdinnet = 0

        genelingnet = 0
        kurumingnet = 0

        genelmatnet = 0
        kurummatnet = 0
        okullistesi.Clear()
        sinavagirenokullistesi.Clear()
        kurumlistesi.Clear()
        kurumkodu.Items.Clear()
        kurumkodu2.Items.Clear()
        kurumkodu3.Items.Clear()
        sinavsec.Items.Clear()
        sinifduzeyi.Items.Clear()
        sinifduzeyi2.Items.Clear()
        sinifduzeyi3.Items.Clear()
        enyuksekokul = New okul
        ilceortalamasi = New okul
        Panel1.Visibility = Visibility.Hidden
        Panel2.Visibility = Visibility.Hidden
        Panel3.Visibility = Visibility.Hidden
        Panel4.Visibility = Visibility.Hidden
        Dim okur As OleDbDataReader
        Dim sorgu As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        okur = komut.ExecuteReader
        While okur.Read
            kurumkodu.Items.Add(okur.Item(1).ToString.ToUpper)
            kurumkodu2.Items.Add(okur.Item(1).ToString.ToUpper)
            kurumkodu3.Items.Add(okur.Item(1).ToString.ToUpper)
            Dim yenikurum As New okul
            yenikurum.okulkodu = okur.Item(0).ToString.ToUpper
            yenikurum.okuladi = okur.Item(1).ToString.ToUpper
            okullistesi.Add(yenikurum)
        End While
        geneldegiskenler.baglanti.Close()
    End Sub
    Sub dosyaacmak()
        Dim dosyaadi As FileStream = New FileStream("", FileMode.Open)
    End Sub

    ''' <summary>
    ''' Shows Panel1 and starts Timer3 with a 0.02 s delay, so the panel appears before the siniflar
    ''' queries run. kurumlistesi is not cleared here, so each click appends another entry for every
    ''' institution. The membership test in kurumkodu_SelectedIndexChanged gives the same answer
    ''' either way.
    ''' </summary>
    Private Sub derskarsilastirma_Click(sender As Object, e As EventArgs) Handles derskarsilastirma.Click
        Panel1.Visibility = Visibility.Visible
        Timer3 = New DispatcherTimer
        Timer3.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer3.Tick, AddressOf Timer3_Tick
        Timer3.Start()
    End Sub

    ''' <summary>
    ''' Stops its timer first so it runs once. For each institution in kurumlarliste it reads the
    ''' whole siniflar table and keeps the section names whose column 0 equals the institution code,
    ''' compared as stored without upper-casing.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs)
        Timer3.Stop()
        If geneldegiskenler.kurumlarliste.Count > 0 Then
            For i = 0 To geneldegiskenler.kurumlarliste.Count - 1
                Dim yenikurum As New kurum
                yenikurum.kurumkodu = geneldegiskenler.kurumlarliste(i).kurumkodu
                Dim sinifistem As New List(Of String)
                Dim okuma As OleDbDataReader
                Dim sorgu As String = "select * from siniflar"
                komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
                geneldegiskenler.baglanti.Open()
                okuma = komut.ExecuteReader
                While okuma.Read
                    If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(i).kurumkodu Then
                        sinifistem.Add(okuma.Item(1).ToString.ToUpper)
                    End If
                End While
                geneldegiskenler.baglanti.Close()
                ' Each section name is reduced to its grade level. A leading "1" followed by "/"
                ' gives "1". A leading "1" followed by anything else gives the first two
                ' characters. Any other first character gives just that character. So "1/A" gives
                ' "1", "11/B" gives "11" and "7/C" gives "7". The same rule is repeated in Timer1,
                ' Timer2 and the three kurumkodu handlers.
                If sinifistem.Count > 0 Then
                    For a = 0 To sinifistem.Count - 1
                        ' The first level is added without a check. Each later one is added only
                        ' if a linear search finds it missing, so sinifs ends up holding distinct
                        ' levels in order of first appearance. Sections "7/A", "7/B", "8/A" give
                        ' "7", "8".
                        If yenikurum.sinifs.Count = 0 Then
                            If sinifistem.Item(a).Substring(0, 1) = "1" Then
                                If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                    yenikurum.sinifs.Add(sinifistem.Item(a).Substring(0, 1))
                                Else
                                    yenikurum.sinifs.Add(sinifistem.Item(a).Substring(0, 2))
                                End If
                            Else
                                yenikurum.sinifs.Add(sinifistem.Item(a).Substring(0, 1))
                            End If

                        Else
                            Dim buyukta As Boolean = False
                            Dim yenisinif As String = ""
                            If sinifistem.Item(a).Substring(0, 1) = "1" Then
                                If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                    yenisinif = sinifistem.Item(a).Substring(0, 1)
                                Else
                                    yenisinif = sinifistem.Item(a).Substring(0, 2)
                                End If
                            Else
                                yenisinif = sinifistem.Item(a).Substring(0, 1)
                            End If
                            For b = 0 To yenikurum.sinifs.Count - 1
                                If yenisinif = yenikurum.sinifs.Item(b) Then
                                    buyukta = True
                                    Exit For
                                End If
                            Next
                            If buyukta = False Then
                                yenikurum.sinifs.Add(yenisinif)
                            End If
                        End If

                    Next
                End If
                kurumlistesi.Add(yenikurum)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Both Panel3 buttons share the panel and raporla3. Only the mode stored here decides whether
    ''' Timer2 writes six net averages or one puan average per section.
    ''' </summary>
    Private Sub subekarsilastirma_Click(sender As Object, e As EventArgs) Handles subekarsilastirma.Click
        Panel3.Visibility = Visibility.Visible
        subekarsilastirmacinsi = "Net"
    End Sub

    Private Sub puanagoresube_Click(sender As Object, e As EventArgs) Handles puanagoresube.Click
        Panel3.Visibility = Visibility.Visible
        subekarsilastirmacinsi = "Puan"
    End Sub

    ''' <summary>
    ''' Compares the chosen institution with all rows of the chosen grade, over every exam stored in
    ''' depo. secilikurum indexes geneldegiskenler.kurumlarliste directly, so it relies on the combo
    ''' order described at Load.
    ''' </summary>
    Private Sub raporla_Click(sender As Object, e As EventArgs) Handles raporla.Click
        If kurumkodu.Text <> "" Then
            If sinifduzeyi.Text <> "" Then
                Dim secilikurum As Integer = kurumkodu.SelectedIndex
                ' Each click starts its own Excel instance, separate from xluygulama, and leaves
                ' it running and visible with the filled workbook.
                Dim xlUygulamasi As New Excel.Application
                ' The totals are fields that keep their values between clicks, so they are zeroed
                ' before summing.
                genelpuantoplami = 0
                genelpuansayisi = 0
                kurumpuantoplami = 0
                kurumpuansayisi = 0
                genelturkcenet = 0
                kurumturkcenet = 0

                genelsosnet = 0
                kurumsosnet = 0

                genelfennet = 0
                kurumfennet = 0

                geneldinnet = 0
                kurumdinnet = 0

                genelingnet = 0
                kurumingnet = 0

                genelmatnet = 0
                kurummatnet = 0
                Dim okuma As OleDbDataReader
                Dim sorgu As String = "SELECT * FROM depo"
                komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
                geneldegiskenler.baglanti.Open()
                okuma = komut.ExecuteReader
                ' Every row whose column 34 matches the grade adds to the genel totals. A row
                ' whose column 3 also equals the selected code adds to the kurum totals too. Empty
                ' cells are skipped but the row is still counted. For example, Turkish nets 10,
                ' empty and 20 over three rows give 30 / 3 = 10.
                While okuma.Read
                    ' Column 34 is compared with the combo text exactly as shown, for example
                    ' "7.SINIF", with no upper-casing.
                    If okuma.Item(34).ToString = sinifduzeyi.Text Then
                        If okuma.Item(28).ToString = "" Then
                        Else
                            genelpuantoplami += Convert.ToDouble(okuma.Item(28).ToString)
                        End If
                        genelpuansayisi = genelpuansayisi + 1

                        If okuma.Item(9).ToString = "" Then
                        Else
                            genelturkcenet += Convert.ToDouble(okuma.Item(9).ToString)
                        End If
                        If okuma.Item(12).ToString = "" Then
                        Else
                            genelsosnet += Convert.ToDouble(okuma.Item(12).ToString)
                        End If
                        If okuma.Item(15).ToString = "" Then
                        Else
                            geneldinnet += Convert.ToDouble(okuma.Item(15).ToString)
                        End If
                        If okuma.Item(18).ToString = "" Then
                        Else
                            genelingnet += Convert.ToDouble(okuma.Item(18).ToString)
                        End If
                        If okuma.Item(21).ToString = "" Then
                        Else
                            genelmatnet += Convert.ToDouble(okuma.Item(21).ToString)
                        End If
                        If okuma.Item(24).ToString = "" Then
                        Else
                            genelfennet += Convert.ToDouble(okuma.Item(24).ToString)
                        End If

                        ' Column 28 feeds the puan sums and columns 9, 12, 15, 18, 21 and 24 feed
                        ' the turkce, sos, din, ing, mat and fen nets, matching the genel branch
                        ' above.
                        If okuma.Item(3).ToString = geneldegiskenler.kurumlarliste.Item(secilikurum).kurumkodu Then
                            If okuma.Item(28).ToString = "" Then
                            Else
                                kurumpuantoplami += Convert.ToDouble(okuma.Item(28).ToString)
                            End If
                            kurumpuansayisi = kurumpuansayisi + 1
                            If okuma.Item(9).ToString = "" Then
                            Else
                                kurumturkcenet += Convert.ToDouble(okuma.Item(9).ToString)
                            End If
                            If okuma.Item(12).ToString = "" Then
                            Else
                                kurumsosnet += Convert.ToDouble(okuma.Item(12).ToString)
                            End If
                            If okuma.Item(15).ToString = "" Then
                            Else
                                kurumdinnet += Convert.ToDouble(okuma.Item(15).ToString)
                            End If
                            If okuma.Item(18).ToString = "" Then
                            Else
                                kurumingnet += Convert.ToDouble(okuma.Item(18).ToString)
                            End If
                            If okuma.Item(21).ToString = "" Then
                            Else
                                kurummatnet += Convert.ToDouble(okuma.Item(21).ToString)
                            End If
                            If okuma.Item(24).ToString = "" Then
                            Else
                                kurumfennet += Convert.ToDouble(okuma.Item(24).ToString)
                            End If
                        End If
                    End If

                End While
                geneldegiskenler.baglanti.Close()

                Dim sablondosya As String = geneldegiskenler.yol & "/veriler\Rapor1.xlsx"


                ' The template Rapor1.xlsx is copied to myRapor1.xlsx and the copy is filled.
                ' Unlike Timer1, a failed delete or copy is swallowed here, and the code goes on
                ' to open myRapor1.xlsx as it stands.
                Try
                    If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\myRapor1.xlsx") Then
                        My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\myRapor1.xlsx")
                    End If
                    My.Computer.FileSystem.CopyFile(sablondosya, geneldegiskenler.yol & "/veriler\myRapor1.xlsx")
                Catch ex As Exception

                End Try
                Dim yenikitap As Excel.Workbook = xlUygulamasi.Workbooks.Open(geneldegiskenler.yol & "/veriler\myRapor1.xlsx")
                Dim yenisayfa As Excel.Worksheet = yenikitap.Sheets("Sayfa1")
                ' Header cells B1 to B3 hold the institution code, the institution name and the
                ' chosen grade. Rows 6 to 11 pair the institution average in column B with the
                ' all-rows average in column C, one subject per row.
                yenisayfa.Cells(1, 2) = geneldegiskenler.kurumlarliste(secilikurum).kurumkodu
                yenisayfa.Cells(2, 2) = geneldegiskenler.kurumlarliste(secilikurum).kurumadi
                yenisayfa.Cells(3, 2) = sinifduzeyi.SelectedItem.ToString

                yenisayfa.Cells(6, 2) = kurumturkcenet / kurumpuansayisi
                yenisayfa.Cells(6, 3) = genelturkcenet / genelpuansayisi

                yenisayfa.Cells(7, 2) = kurumsosnet / kurumpuansayisi
                yenisayfa.Cells(7, 3) = genelsosnet / genelpuansayisi

                yenisayfa.Cells(8, 2) = kurumdinnet / kurumpuansayisi
                yenisayfa.Cells(8, 3) = geneldinnet / genelpuansayisi

                yenisayfa.Cells(9, 2) = kurumingnet / kurumpuansayisi
                yenisayfa.Cells(9, 3) = genelingnet / genelpuansayisi

                yenisayfa.Cells(10, 2) = kurummatnet / kurumpuansayisi
                yenisayfa.Cells(10, 3) = genelmatnet / genelpuansayisi

                yenisayfa.Cells(11, 2) = kurumfennet / kurumpuansayisi
                yenisayfa.Cells(11, 3) = genelfennet / genelpuansayisi

                ' Row 35 holds the puan averages, the institution's in column B and the all-rows
                ' value in column E.
                yenisayfa.Cells(35, 2) = kurumpuantoplami / kurumpuansayisi
                yenisayfa.Cells(35, 5) = genelpuantoplami / genelpuansayisi

                ' The workbook is shown for the user to keep or save. Nothing here saves or closes
                ' it.
                xlUygulamasi.Visible = True
            Else
                MsgBox("Sınıf Düzeyinin seçildiğinden emin olun!")
            End If

        Else
            MsgBox("Kurumun seçildiğinden emin olun!")
        End If

    End Sub
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Shows Panel2 and, after a 0.02 s delay, lets Timer4 fill the exam list that raporla2 needs.
    ''' </summary>
    Private Sub okulbasariverileri_Click(sender As Object, e As EventArgs) Handles okulbasariverileri.Click
        Panel2.Visibility = Visibility.Visible
        Timer4 = New DispatcherTimer
        Timer4.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer4.Tick, AddressOf Timer4_Tick
        Timer4.Start()
    End Sub

    ''' <summary>
    ''' Scans all of sinavlar for the row whose upper-cased column 0 equals the selected exam and
    ''' shows its columns 1 and 2 upper-cased. If no row matches, the previous texts stay. Any
    ''' failure just closes the connection.
    ''' </summary>
    Private Sub sinavsec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles sinavsec.SelectionChanged
        Try
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from sinavlar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If sinavsec.SelectedItem = okuma.Item(0).ToString.ToUpper Then
                    sinavtarihi.Text = okuma.Item(1).ToString.ToUpper
                    yayin.Text = okuma.Item(2).ToString.ToUpper
                End If
            End While
            geneldegiskenler.baglanti.Close()
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Starts the school ranking. The window stays disabled with the wait panel shown until Timer6
    ''' finishes or Timer1 fails to copy its template. raporla2 can therefore not be clicked again
    ''' mid-run.
    ''' </summary>
    Private Sub raporla2_Click(sender As Object, e As EventArgs) Handles raporla2.Click
        If sinavsec.Text = "" Then
            MsgBox("Lütfen bir sınav seçiniz!")
            Exit Sub
        End If
        sinavagirenokullistesi.Clear()
        Me.IsEnabled = False
        bekle.Visibility = Visibility.Visible

        geciciokul = New okul
        Timer1 = New DispatcherTimer
        Timer1.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer1.Tick, AddressOf Timer1_Tick
        Timer1.Start()
    End Sub
    ''' <summary>
    ''' Stops its timer first so it runs once. It copies the template, gathers and sorts the exam's
    ''' entrants, and computes per school the entrant count, the enrolment of the exam's grade, the
    ''' top-tenth share and the average puan. Timer5 then takes over.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs)
        Timer1.Stop()
        Dim sablondosya As String = geneldegiskenler.yol & "/veriler\okulsinavbilgileri.xlsx"
        ' The template is copied so it stays untouched. The old copy is deleted first because
        ' CopyFile without overwrite throws when the target exists. If the delete or the copy
        ' fails, the report stops and the window is enabled again.
        Try
            If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\okulRapor.xlsx") Then
                My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\okulRapor.xlsx")
            End If
            My.Computer.FileSystem.CopyFile(sablondosya, geneldegiskenler.yol & "/veriler\okulRapor.xlsx")
        Catch ex As Exception
            MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
            Me.IsEnabled = True
            bekle.Visibility = Visibility.Hidden
            Exit Sub
        End Try

        ' A single Excel instance is kept in xluygulama and reused. Each report opens another
        ' workbook in it.
        If xluygulama Is Nothing Then
            xluygulama = New Excel.Application
        End If
        xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\okulRapor.xlsx")
        xlsayfa = xlkitap.Sheets("Sayfa1")
        ' Entrants come from the in-memory table geneldegiskenler.depo rather than a query. A row
        ' belongs to the exam when its upper-cased column 0 equals the selection. Column 3 is the
        ' school code, column 5 the name and column 28 the puan, where an empty cell counts as 0.
        Dim sinavagirenogrenciler As New List(Of ogrenci)
        Dim geciciogrenci As New ogrenci
        For i = 0 To geneldegiskenler.depo.Rows.Count - 1
            If geneldegiskenler.depo.Rows(i).Item(0).ToString.ToUpper = sinavsec.Text.ToUpper Then
                Dim yenistudent As New ogrenci
                yenistudent.isim = geneldegiskenler.depo.Rows(i).Item(5).ToString.ToUpper
                yenistudent.kurum = geneldegiskenler.depo.Rows(i).Item(3).ToString.ToUpper
                If geneldegiskenler.depo.Rows(i).Item(28).ToString = "" Then
                    yenistudent.puan = 0
                Else
                    yenistudent.puan = Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(28).ToString)
                End If
                sinavagirenogrenciler.Add(yenistudent)
            End If
        Next
        ' An exchange sort puts the entrants in descending puan order. Puan 300, 450 and 400
        ' become 450, 300, 400 after the first pass and 450, 400, 300 after the second. Equal puan
        ' values keep no guaranteed order, which matters only at the top-tenth cut.
        If sinavagirenogrenciler.Count > 1 Then
            For a = 0 To sinavagirenogrenciler.Count - 2
                For b = a + 1 To sinavagirenogrenciler.Count - 1

                    If sinavagirenogrenciler(b).puan > sinavagirenogrenciler(a).puan Then
                        geciciogrenci = sinavagirenogrenciler(a)
                        sinavagirenogrenciler(a) = sinavagirenogrenciler(b)
                        sinavagirenogrenciler(b) = geciciogrenci
                    End If
                Next
            Next
        End If
        ' This must run before counting, because Timer5 adds into the same okul fields with += and
        ' would otherwise start from the previous report's sums.
        okulverilerinisil()
        ' A school's entrant count is the number of sorted entrants whose upper-cased column 3
        ' equals its code.
        For i = 0 To okullistesi.Count - 1
            Dim okulsayim As Integer = 0
            For j = 0 To sinavagirenogrenciler.Count - 1
                If sinavagirenogrenciler.Item(j).kurum = okullistesi(i).okulkodu Then
                    okulsayim = okulsayim + 1
                End If
            Next
            okullistesi(i).sinavagirenogrencisayisi = okulsayim
        Next
        ' The exam's grade is taken from one row only. This is the first depo row of the exam
        ' belonging to the first school in okullistesi order that has entrants, and it uses that
        ' row's column 6. The outer loop exits as soon as that school is found.
        Dim sinifduzeyi1 As String = ""
        Dim toplamogrsayi As Integer = 0
        For i = 0 To okullistesi.Count - 1
            Dim eksinavlisi As Boolean = False
            If okullistesi(i).sinavagirenogrencisayisi > 0 Then
                For x = 0 To geneldegiskenler.depo.Rows.Count - 1
                    If geneldegiskenler.depo.Rows(x).Item(0).ToString.ToUpper = sinavsec.Text.ToUpper Then
                        If geneldegiskenler.depo.Rows(x).Item(3).ToString.ToUpper = okullistesi.Item(i).okulkodu Then
                            sinifduzeyi1 = geneldegiskenler.depo.Rows(x).Item(6).ToString
                            eksinavlisi = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If eksinavlisi = True Then
                Exit For
            End If

        Next
        ' Only schools with at least one entrant go into the ranking list, in okullistesi order
        ' for now.
        For i = 0 To okullistesi.Count - 1
            If okullistesi(i).sinavagirenogrencisayisi > 0 Then
                sinavagirenokullistesi.Add(okullistesi(i))
            End If
        Next

        ' Reduces the section name to its grade level with the rule described in Timer3, for
        ' example "8/B" to "8", so it can be matched against ogrenciler below.
        If sinifduzeyi1.Substring(0, 1) = "1" Then
            If sinifduzeyi1.Substring(1, 1) = "/" Then
                sinifduzeyi1 = sinifduzeyi1.Substring(0, 1)
            Else
                sinifduzeyi1 = sinifduzeyi1.Substring(0, 2)
            End If
        Else
            sinifduzeyi1 = sinifduzeyi1.Substring(0, 1)
        End If


        ' For each entering school the whole ogrenciler table is read. Rows whose upper-cased
        ' column 0 is the school code and whose column 1 reduces to the exam's grade add one to
        ' the school's ogrencisayisi and to toplamogrsayi. The result is enrolment, not
        ' attendance.
        For a = 0 To sinavagirenokullistesi.Count - 1
            Dim sorgu As String = "select * from ogrenciler"
            komut2 = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            Dim okuma As OleDbDataReader
            okuma = komut2.ExecuteReader
            Dim sinifduzeyi2 As String
            While okuma.Read
                If okuma.Item(0).ToString.ToUpper = sinavagirenokullistesi(a).okulkodu Then
                    sinifduzeyi2 = ""
                    If okuma.Item(1).ToString.Substring(0, 1) = "1" Then
                        If okuma.Item(1).ToString.Substring(1, 1) = "/" Then
                            sinifduzeyi2 = okuma.Item(1).ToString.Substring(0, 1)
                        Else
                            sinifduzeyi2 = okuma.Item(1).ToString.Substring(0, 2)
                        End If
                    Else
                        sinifduzeyi2 = okuma.Item(1).ToString.Substring(0, 1)
                    End If
                    If sinifduzeyi2 = sinifduzeyi1 Then
                        sinavagirenokullistesi(a).ogrencisayisi += 1
                        toplamogrsayi += 1
                    End If


                End If

            End While
            geneldegiskenler.baglanti.Close()

        Next
        ' The division gives a Double and the assignment converts it to Integer with banker's
        ' rounding. A total of 245 gives 24.5 and becomes 24, while 255 gives 25.5 and becomes 26.
        ' This is the number of top-ranked entrants that counts as the top tenth.
        Dim pay As Integer = toplamogrsayi / 10
        For a = 0 To sinavagirenokullistesi.Count - 1
            Dim yuzdeondakisayi As Integer = 0
            ' When the top tenth is shorter than the entrant list, only the first pay entries of
            ' the sorted list are scanned. Otherwise every entrant counts. With 240 enrolled, pay
            ' is 24, and a school with 5 of the first 24 entrants gets yuzdeonogrencisayisi 5.
            If pay < sinavagirenogrenciler.Count Then
                For d = 0 To pay - 1
                    If sinavagirenogrenciler.Item(d).kurum = sinavagirenokullistesi(a).okulkodu Then
                        yuzdeondakisayi += 1
                    End If
                Next
            Else

                For d = 0 To sinavagirenogrenciler.Count - 1
                    If sinavagirenogrenciler.Item(d).kurum = sinavagirenokullistesi(a).okulkodu Then
                        yuzdeondakisayi += 1
                    End If
                Next


            End If
            sinavagirenokullistesi(a).yuzdeonogrencisayisi = yuzdeondakisayi

            ' The share is taken against the school's enrolled count, not its entrants. 5
            ' top-tenth students out of 40 enrolled give 12.5.
            sinavagirenokullistesi(a).yuzdeonogrenciyuzdesi = (yuzdeondakisayi / sinavagirenokullistesi(a).ogrencisayisi) * 100
            ' kurumpuantoplami is reused as a scratch sum of this school's entrant puan values.
            ' The average divides by entrants, so puan values of 450, 400 and 350 give 400.
            kurumpuantoplami = 0
            For x = 0 To sinavagirenogrenciler.Count - 1
                If sinavagirenogrenciler.Item(x).kurum = sinavagirenokullistesi(a).okulkodu Then
                    kurumpuantoplami = kurumpuantoplami + sinavagirenogrenciler.Item(x).puan
                End If
            Next
            If sinavagirenokullistesi(a).sinavagirenogrencisayisi > 0 Then
                sinavagirenokullistesi(a).okulsinavortalamapuani = kurumpuantoplami / sinavagirenokullistesi(a).sinavagirenogrencisayisi
            Else
                sinavagirenokullistesi(a).okulsinavortalamapuani = 0
            End If

        Next
        ' Orders the schools by top-tenth share, highest first. Timer5 writes one summary row per
        ' school in this order, and the rank number in column A follows it.
        If sinavagirenokullistesi.Count > 1 Then
            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).yuzdeonogrenciyuzdesi > sinavagirenokullistesi(l).yuzdeonogrenciyuzdesi Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
        End If


        ' The bar reaches 10 once Timer1's work is done. Timer5 and Timer6 then add ilerle per
        ' school.
        bar.Value = 10
        ilerle = 40 / sinavagirenokullistesi.Count
        sayi1 = 0
        Timer5 = New DispatcherTimer
        Timer5.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer5.Tick, AddressOf Timer5_Tick
        Timer5.Start()
    End Sub
    ''' <summary>
    ''' While sayi1 is below the school count, each tick sums one school's depo rows and writes its
    ''' summary row. The tick where sayi1 equals the count ranks every subject, fills enyuksekokul
    ''' and ilceortalamasi, and starts Timer6.
    ''' </summary>
    Private Sub Timer5_Tick(sender As Object, e As EventArgs)
        If sayi1 = sinavagirenokullistesi.Count Then
            ' By now each school's net field holds a per-entrant average, divided in place during
            ' its tick. The sort puts the highest first, so enyuksekokul takes entry 0. Ranks are
            ' positions plus one, so equal values get different ranks, and ilceortalamasi is the
            ' unweighted mean of the school averages. Averages 12, 9 and 6 give ranks 1, 2 and 3,
            ' highest 12 and mean 9.
            For i = 0 To sinavagirenokullistesi.Count - 2
                For j = i + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(j).kurumturkcenet > sinavagirenokullistesi(i).kurumturkcenet Then
                        geciciokul = sinavagirenokullistesi(i)
                        sinavagirenokullistesi(i) = sinavagirenokullistesi(j)
                        sinavagirenokullistesi(j) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurumturkcenet = sinavagirenokullistesi(0).kurumturkcenet
            Dim toplambirsey As Double = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumturkcesiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumturkcenet
            Next
            ilceortalamasi.kurumturkcenet = toplambirsey / sinavagirenokullistesi.Count

            ' The same sort, rank, highest and mean repeat for kurumsosnet, kurumdinnet,
            ' kurumingnet, kurummatnet and kurumfennet. Each sort reorders the shared list, so
            ' every rank is stored in its own field before the next sort.
            For i = 0 To sinavagirenokullistesi.Count - 2
                For j = i + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(j).kurumsosnet > sinavagirenokullistesi(i).kurumsosnet Then
                        geciciokul = sinavagirenokullistesi(i)
                        sinavagirenokullistesi(i) = sinavagirenokullistesi(j)
                        sinavagirenokullistesi(j) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurumsosnet = sinavagirenokullistesi(0).kurumsosnet
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumsossiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumsosnet
            Next
            ilceortalamasi.kurumsosnet = toplambirsey / sinavagirenokullistesi.Count

            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).kurumdinnet > sinavagirenokullistesi(l).kurumdinnet Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurumdinnet = sinavagirenokullistesi(0).kurumdinnet
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumdinsiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumdinnet
            Next
            ilceortalamasi.kurumdinnet = toplambirsey / sinavagirenokullistesi.Count


            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).kurumingnet > sinavagirenokullistesi(l).kurumingnet Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurumingnet = sinavagirenokullistesi(0).kurumingnet
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumingsiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumingnet
            Next
            ilceortalamasi.kurumingnet = toplambirsey / sinavagirenokullistesi.Count

            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).kurummatnet > sinavagirenokullistesi(l).kurummatnet Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurummatnet = sinavagirenokullistesi(0).kurummatnet
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurummatsiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurummatnet
            Next
            ilceortalamasi.kurummatnet = toplambirsey / sinavagirenokullistesi.Count

            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).kurumfennet > sinavagirenokullistesi(l).kurumfennet Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.kurumfennet = sinavagirenokullistesi(0).kurumfennet
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumfensiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumfennet
            Next
            ilceortalamasi.kurumfennet = toplambirsey / sinavagirenokullistesi.Count

            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).kurumtopnet / sinavagirenokullistesi(k).sinavagirenogrencisayisi > sinavagirenokullistesi(l).kurumtopnet / sinavagirenokullistesi(l).sinavagirenogrencisayisi Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            ' kurumtopnet is never divided in place, so it still holds the school's sum. It is
            ' turned into a per-entrant value in the sort above, here, in the loop below, and again
            ' when the school's sheet is written. For example, a sum of 1800 over 30 entrants gives
            ' 60.
            enyuksekokul.kurumtopnet = sinavagirenokullistesi(0).kurumtopnet / sinavagirenokullistesi(0).sinavagirenogrencisayisi
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                sinavagirenokullistesi(k).kurumtopsiralamasi = k + 1
                toplambirsey += sinavagirenokullistesi(k).kurumtopnet / sinavagirenokullistesi(k).sinavagirenogrencisayisi
            Next
            ilceortalamasi.kurumtopnet = toplambirsey / sinavagirenokullistesi.Count

            ' Sorting again by top-ten share returns the list to the criterion used for the
            ' summary rows before Timer6 walks it. kurumpuansiralamasi and
            ' enyuksekokul.okulsinavortalamapuani come from the average scores themselves: a
            ' school's rank is one more than the number of schools with a higher average.
            For l = 0 To sinavagirenokullistesi.Count - 2
                For k = l + 1 To sinavagirenokullistesi.Count - 1
                    If sinavagirenokullistesi(k).yuzdeonogrenciyuzdesi > sinavagirenokullistesi(l).yuzdeonogrenciyuzdesi Then
                        geciciokul = sinavagirenokullistesi(l)
                        sinavagirenokullistesi(l) = sinavagirenokullistesi(k)
                        sinavagirenokullistesi(k) = geciciokul
                    End If
                Next
            Next
            enyuksekokul.okulsinavortalamapuani = sinavagirenokullistesi.Max(Function(o) o.okulsinavortalamapuani)
            toplambirsey = 0
            For k = 0 To sinavagirenokullistesi.Count - 1
                Dim ortalama As Double = sinavagirenokullistesi(k).okulsinavortalamapuani
                ' Averages of 400, 380, 380 and 350 give ranks 1, 2, 2 and 4, because each school
                ' counts only strictly higher averages. This differs from the subject ranks, which
                ' never share a number.
                sinavagirenokullistesi(k).kurumpuansiralamasi = sinavagirenokullistesi.Where(Function(o) o.okulsinavortalamapuani > ortalama).Count() + 1
                toplambirsey += sinavagirenokullistesi(k).okulsinavortalamapuani
            Next
            ilceortalamasi.okulsinavortalamapuani = toplambirsey / sinavagirenokullistesi.Count
            ' The ranking phase ends here. Timer5 stops so this branch does not run again, and
            ' Timer6 is set to walk the list from its last index down to 0.
            bar.Value = 60
            sayi1 = 0
            Timer5.Stop()

            ' Walking backwards matters. Each copy is inserted directly after Sayfa1, so the
            ' school handled last, the first in the list, ends up as the second sheet, and the
            ' sheets follow the list order.
            sayi2 = sinavagirenokullistesi.Count - 1
            Timer6 = New DispatcherTimer
            Timer6.Interval = TimeSpan.FromSeconds(0.02)
            AddHandler Timer6.Tick, AddressOf Timer6_Tick
            Timer6.Start()

        Else
            ' Before the summary row is written, the school's depo rows for this exam are summed.
            ' Columns 7 to 9 hold turkce dogru, yanlis and net, then come sos (10 to 12), din (13
            ' to 15), ing (16 to 18), mat (19 to 21) and fen (22 to 24), with column 27 into
            ' kurumtopnet. Empty cells are skipped.
            bar.Value += ilerle
            If sinavagirenokullistesi(sayi1).sinavagirenogrencisayisi > 0 Then
                For i = 0 To geneldegiskenler.depo.Rows.Count - 1
                    If geneldegiskenler.depo.Rows(i).Item(0).ToString.ToUpper = sinavsec.Text.ToUpper Then
                        If geneldegiskenler.depo.Rows(i).Item(3).ToString.ToUpper = sinavagirenokullistesi(sayi1).okulkodu Then
                            If geneldegiskenler.depo.Rows(i).Item(7).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumturkcedogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(7).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(8).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumturkceyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(8).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(9).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumturkcenet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(9).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(10).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumsosdogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(10).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(11).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumsosyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(11).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(12).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumsosnet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(12).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(13).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumdindogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(13).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(14).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumdinyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(14).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(15).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumdinnet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(15).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(16).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumingdogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(16).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(17).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumingyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(17).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(18).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumingnet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(18).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(19).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurummatdogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(19).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(20).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurummatyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(20).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(21).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurummatnet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(21).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(22).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumfendogru += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(22).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(23).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumfenyanlis += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(23).ToString)
                            End If
                            If geneldegiskenler.depo.Rows(i).Item(24).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumfennet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(24).ToString)
                            End If

                            If geneldegiskenler.depo.Rows(i).Item(27).ToString = "" Then
                            Else
                                sinavagirenokullistesi.Item(sayi1).kurumtopnet += Convert.ToDouble(geneldegiskenler.depo.Rows(i).Item(27).ToString)
                            End If

                        End If
                    End If
                Next
                ' The exam name, date and yayin go into C2 to C4. They are rewritten on every tick
                ' with the same values.
                xlsayfa.Cells(2, 3) = sinavsec.Text.ToUpper
                xlsayfa.Cells(3, 3) = sinavtarihi.Text.ToUpper
                xlsayfa.Cells(4, 3) = yayin.Text.ToUpper

                ' School at list index k is written to row 8 + k, so index 2 lands in row 10.
                ' Column A holds k + 1, B the name, D the enrolled count, E the entrants, F the
                ' top-tenth count and G the share rounded to one decimal.
                xlsayfa.Cells(8 + sayi1, 1) = sayi1 + 1
                xlsayfa.Cells(8 + sayi1, 2) = sinavagirenokullistesi(sayi1).okuladi
                xlsayfa.Cells(8 + sayi1, 4) = sinavagirenokullistesi(sayi1).ogrencisayisi
                xlsayfa.Cells(8 + sayi1, 5) = sinavagirenokullistesi(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 6) = sinavagirenokullistesi(sayi1).yuzdeonogrencisayisi
                xlsayfa.Cells(8 + sayi1, 7) = Math.Round(sinavagirenokullistesi(sayi1).yuzdeonogrenciyuzdesi, 1)

                xlsayfa.Cells(8 + sayi1, 8) = sinavagirenokullistesi.Item(sayi1).kurumturkcedogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 9) = sinavagirenokullistesi.Item(sayi1).kurumturkceyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                ' Each subject takes three columns, the dogru, yanlis and net averages: H to J
                ' turkce, K to M sos, N to P din, Q to S ing, T to V mat and W to Y fen. Only the
                ' net is stored back divided, for example a sum of 540 over 30 entrants becomes
                ' 18, because the final phase ranks on it. The dogru and yanlis fields stay as
                ' sums.
                sinavagirenokullistesi.Item(sayi1).kurumturkcenet = sinavagirenokullistesi.Item(sayi1).kurumturkcenet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 10) = sinavagirenokullistesi.Item(sayi1).kurumturkcenet

                xlsayfa.Cells(8 + sayi1, 11) = sinavagirenokullistesi.Item(sayi1).kurumsosdogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 12) = sinavagirenokullistesi.Item(sayi1).kurumsosyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                sinavagirenokullistesi.Item(sayi1).kurumsosnet = sinavagirenokullistesi.Item(sayi1).kurumsosnet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 13) = sinavagirenokullistesi.Item(sayi1).kurumsosnet

                xlsayfa.Cells(8 + sayi1, 14) = sinavagirenokullistesi.Item(sayi1).kurumdindogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 15) = sinavagirenokullistesi.Item(sayi1).kurumdinyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                sinavagirenokullistesi.Item(sayi1).kurumdinnet = sinavagirenokullistesi.Item(sayi1).kurumdinnet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 16) = sinavagirenokullistesi.Item(sayi1).kurumdinnet

                xlsayfa.Cells(8 + sayi1, 17) = sinavagirenokullistesi.Item(sayi1).kurumingdogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 18) = sinavagirenokullistesi.Item(sayi1).kurumingyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                sinavagirenokullistesi.Item(sayi1).kurumingnet = sinavagirenokullistesi.Item(sayi1).kurumingnet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 19) = sinavagirenokullistesi.Item(sayi1).kurumingnet

                xlsayfa.Cells(8 + sayi1, 20) = sinavagirenokullistesi.Item(sayi1).kurummatdogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 21) = sinavagirenokullistesi.Item(sayi1).kurummatyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                sinavagirenokullistesi.Item(sayi1).kurummatnet = sinavagirenokullistesi.Item(sayi1).kurummatnet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 22) = sinavagirenokullistesi.Item(sayi1).kurummatnet

                xlsayfa.Cells(8 + sayi1, 23) = sinavagirenokullistesi.Item(sayi1).kurumfendogru / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 24) = sinavagirenokullistesi.Item(sayi1).kurumfenyanlis / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                sinavagirenokullistesi.Item(sayi1).kurumfennet = sinavagirenokullistesi.Item(sayi1).kurumfennet / sinavagirenokullistesi.Item(sayi1).sinavagirenogrencisayisi
                xlsayfa.Cells(8 + sayi1, 25) = sinavagirenokullistesi.Item(sayi1).kurumfennet

                ' Column AC holds the average puan computed in Timer1.
                xlsayfa.Cells(8 + sayi1, 29) = sinavagirenokullistesi.Item(sayi1).okulsinavortalamapuani

            End If
            ' Advancing past the last school makes the next tick run the ranking branch.
            sayi1 = sayi1 + 1

        End If
    End Sub
    ''' <summary>
    ''' Each tick copies the template sheet for school sayi2 and fills rows 26 to 33. Column D holds
    ''' the ranks, E the school's values, F the ilceortalamasi values and H the enyuksekokul values.
    ''' At -1 it hides the template sheet, shows Excel and enables the window again.
    ''' </summary>
    Private Sub Timer6_Tick(sender As Object, e As EventArgs)
        If sayi2 = -1 Then
            sayi2 = 0
            Timer6.Stop()
            bar.Value = 100
            xlsayfa.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
            xluygulama.Visible = True
            Me.IsEnabled = True
            bekle.Visibility = Visibility.Hidden
        Else
            ' ilerle is added once per sheet, and the cap keeps the bar from passing its 100
            ' maximum.
            If bar.Value + ilerle <= 100 Then
                bar.Value += ilerle
            Else
                bar.Value = 100
            End If

            ' With Before missing and After set to Sayfa1, the copy lands right after Sayfa1. The
            ' lines below address it as Worksheets.Item(2) of the active workbook, so they depend
            ' on that position and on the report workbook being active.
            Me.xlsayfa.Copy(Type.Missing, xlkitap.Sheets("Sayfa1"))
            ' Excel sheet names are limited to 31 characters, so longer school names are cut to
            ' their first 30.
            If sinavagirenokullistesi.Item(sayi2).okuladi.Length > 30 Then
                Me.xluygulama.ActiveWorkbook.Worksheets.Item(2).Name = sinavagirenokullistesi.Item(sayi2).okuladi.Substring(0, 30)
            Else
                Me.xluygulama.ActiveWorkbook.Worksheets.Item(2).Name = sinavagirenokullistesi.Item(sayi2).okuladi
            End If
            ' B24 gets the school name followed by the title text.
            Me.xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(24, 2) = sinavagirenokullistesi.Item(sayi2).okuladi + " SINAV ANALİZİ"
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(26, 4) = sinavagirenokullistesi(sayi2).kurumturkcesiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(27, 4) = sinavagirenokullistesi(sayi2).kurumsossiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(28, 4) = sinavagirenokullistesi(sayi2).kurumdinsiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(29, 4) = sinavagirenokullistesi(sayi2).kurumingsiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(30, 4) = sinavagirenokullistesi(sayi2).kurummatsiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(31, 4) = sinavagirenokullistesi(sayi2).kurumfensiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(32, 4) = sinavagirenokullistesi(sayi2).kurumtopsiralamasi
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(33, 4) = sinavagirenokullistesi(sayi2).kurumpuansiralamasi


            ' Column E is rounded to two decimals. The nets were already divided per entrant in
            ' Timer5, while the kurumtopnet row is divided here.
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(26, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumturkcenet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(27, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumsosnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(28, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumdinnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(29, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumingnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(30, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurummatnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(31, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumfennet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(32, 5) = Math.Round(sinavagirenokullistesi(sayi2).kurumtopnet / sinavagirenokullistesi(sayi2).sinavagirenogrencisayisi, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(33, 5) = Math.Round(sinavagirenokullistesi(sayi2).okulsinavortalamapuani, 2)


            ' Column H gets the same highest values on every school sheet, because enyuksekokul is
            ' filled once before Timer6 starts.
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(26, 8) = Math.Round(enyuksekokul.kurumturkcenet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(27, 8) = Math.Round(enyuksekokul.kurumsosnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(28, 8) = Math.Round(enyuksekokul.kurumdinnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(29, 8) = Math.Round(enyuksekokul.kurumingnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(30, 8) = Math.Round(enyuksekokul.kurummatnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(31, 8) = Math.Round(enyuksekokul.kurumfennet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(32, 8) = Math.Round(enyuksekokul.kurumtopnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(33, 8) = Math.Round(enyuksekokul.okulsinavortalamapuani, 2)

            ' Column F gets the same ilceortalamasi means on every sheet, as unweighted means over
            ' the entering schools.
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(26, 6) = Math.Round(ilceortalamasi.kurumturkcenet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(27, 6) = Math.Round(ilceortalamasi.kurumsosnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(28, 6) = Math.Round(ilceortalamasi.kurumdinnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(29, 6) = Math.Round(ilceortalamasi.kurumingnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(30, 6) = Math.Round(ilceortalamasi.kurummatnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(31, 6) = Math.Round(ilceortalamasi.kurumfennet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(32, 6) = Math.Round(ilceortalamasi.kurumtopnet, 2)
            xluygulama.ActiveWorkbook.Worksheets.Item(2).Cells(33, 6) = Math.Round(ilceortalamasi.okulsinavortalamapuani, 2)
            sayi2 = sayi2 - 1
        End If


    End Sub

    ''' <summary>
    ''' Lists the chosen institution's grade levels, but only those that at least one other
    ''' institution in kurumlistesi also has. Each level is shown as "N.SINIF", the form
    ''' raporla_Click compares with depo column 34. Any failure, such as an index of -1 after the
    ''' items are cleared, only closes the connection.
    ''' </summary>
    Private Sub kurumkodu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles kurumkodu.SelectionChanged
        Try
            sinifduzeyi.Items.Clear()
            Dim secilikurumindexi As Integer = kurumkodu.SelectedIndex
            Dim sinifistem As New List(Of String)
            Dim sinifistem2 As New List(Of String)
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from siniflar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                    sinifistem.Add(okuma.Item(1).ToString.ToUpper)
                End If
            End While
            geneldegiskenler.baglanti.Close()
            If sinifistem.Count > 0 Then
                For a = 0 To sinifistem.Count - 1
                    If sinifistem2.Count = 0 Then
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                            Else
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 2))
                            End If
                        Else
                            sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                        End If

                    Else
                        Dim buyukta As Boolean = False
                        Dim yenisinif As String = ""
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                yenisinif = sinifistem.Item(a).Substring(0, 1)
                            Else
                                yenisinif = sinifistem.Item(a).Substring(0, 2)
                            End If
                        Else
                            yenisinif = sinifistem.Item(a).Substring(0, 1)
                        End If
                        For b = 0 To sinifistem2.Count - 1
                            If yenisinif = sinifistem2.Item(b) Then
                                buyukta = True
                                Exit For
                            End If
                        Next
                        If buyukta = False Then
                            sinifistem2.Add(yenisinif)
                        End If
                    End If

                Next
                ' The selected institution is skipped by code, so a grade only it has is left out.
                ' If it has 5, 6 and 7 and the others have 6 and 7, the list shows "6.SINIF" and
                ' "7.SINIF".
                For c = 0 To sinifistem2.Count - 1
                    Dim sinifvarmi As Boolean = False
                    If kurumlistesi.Count > 0 Then
                        For g = 0 To kurumlistesi.Count - 1
                            ' Once a match is found, the next pass through g takes the Else branch
                            ' and leaves the loop.
                            If sinifvarmi = False Then
                                If kurumlistesi(g).kurumkodu <> geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                                    If kurumlistesi(g).sinifs.Count > 0 Then
                                        For h = 0 To kurumlistesi(g).sinifs.Count - 1
                                            If sinifistem2(c) = kurumlistesi(g).sinifs(h) Then
                                                sinifvarmi = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If

                            Else
                                Exit For
                            End If

                        Next
                    End If
                    If sinifvarmi = True Then
                        sinifduzeyi.Items.Add(sinifistem2.Item(c) & ".SINIF")
                    End If

                Next
            End If
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Builds the distinct grade levels the same way as kurumkodu_SelectedIndexChanged but lists
    ''' every one, with no check against other institutions.
    ''' </summary>
    Private Sub kurumkodu2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles kurumkodu2.SelectionChanged
        Try
            sinifduzeyi2.Items.Clear()
            Dim secilikurumindexi As Integer = kurumkodu2.SelectedIndex
            Dim sinifistem As New List(Of String)
            Dim sinifistem2 As New List(Of String)
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from siniflar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                    sinifistem.Add(okuma.Item(1).ToString.ToUpper)
                End If
            End While
            geneldegiskenler.baglanti.Close()
            If sinifistem.Count > 0 Then
                For a = 0 To sinifistem.Count - 1
                    If sinifistem2.Count = 0 Then
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                            Else
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 2))
                            End If
                        Else
                            sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                        End If

                    Else
                        Dim buyukta As Boolean = False
                        Dim yenisinif As String = ""
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                yenisinif = sinifistem.Item(a).Substring(0, 1)
                            Else
                                yenisinif = sinifistem.Item(a).Substring(0, 2)
                            End If
                        Else
                            yenisinif = sinifistem.Item(a).Substring(0, 1)
                        End If
                        For b = 0 To sinifistem2.Count - 1
                            If yenisinif = sinifistem2.Item(b) Then
                                buyukta = True
                                Exit For
                            End If
                        Next
                        If buyukta = False Then
                            sinifistem2.Add(yenisinif)
                        End If
                    End If

                Next
                ' The ".SINIF" suffix is what Timer2 strips again when it reads the level back
                ' from the text.
                For c = 0 To sinifistem2.Count - 1

                    sinifduzeyi2.Items.Add(sinifistem2.Item(c) & ".SINIF")

                Next
            End If
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Checks the Panel3 choices, then disables the window and hands the work to Timer2. Timer2
    ''' re-enables the window when it finishes or on a copy failure.
    ''' </summary>
    Private Sub raporla3_Click(sender As Object, e As EventArgs) Handles raporla3.Click
        If kurumkodu2.Text = "" Then
            MsgBox("Lütfen kurum kodunu giriniz.")
            Exit Sub
        ElseIf sinifduzeyi2.Text = "" Then
            MsgBox("Lütfen bir sınıf düzeyi seçiniz.")
            Exit Sub
        End If

        bekle2.Visibility = Visibility.Visible
        Me.IsEnabled = False
        Timer2 = New DispatcherTimer
        Timer2.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer2.Tick, AddressOf Timer2_Tick
        Timer2.Start()
    End Sub
    ''' <summary>
    ''' Timer2 is not stopped at the start. Its work runs in one tick and it stops itself on every
    ''' path shown. It gathers the sections of the chosen institution and grade, copies and opens a
    ''' template chosen by mode and section count, writes the header to the first sheet and one row
    ''' per section to Sayfa2.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs)
        Dim dosyaadi As String = ""
        Dim secilikurumindexi As Integer = kurumkodu2.SelectedIndex
        Dim secilikurumindexi2 As Integer = kurumkodu3.SelectedIndex
        Dim secilikurumadi As String = ""
        Dim secilisinifduzeyi As String = ""
        Dim subeler As New List(Of kurumdakisubeler)
        ' Panel3's reports read Panel3's institution and grade, and Panel4's reports Panel4's.
        If (subekarsilastirmacinsi = "Net" Or subekarsilastirmacinsi = "Puan") And sinifduzeyi2.Items.Count <> 0 Then
            ' Reads the level back from text such as "7.SINIF". A dot in the second place means a
            ' one-character level, otherwise two characters are taken, so "11.SINIF" gives "11".
            If sinifduzeyi2.Text.Substring(1, 1) = "." Then
                secilisinifduzeyi = sinifduzeyi2.Text.Substring(0, 1)
            Else
                secilisinifduzeyi = sinifduzeyi2.Text.Substring(0, 2)
            End If
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from siniflar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            ' Each siniflar row of the institution whose section reduces to the chosen level
            ' becomes one kurumdakisubeler. It is named by the upper-cased section, which is later
            ' matched against upper-cased depo column 6.
            While okuma.Read
                Dim duzey As String = ""
                If okuma.Item(1).ToString.Substring(0, 1) = "1" Then
                    If okuma.Item(1).ToString.Substring(1, 1) = "/" Then
                        duzey = okuma.Item(1).ToString.Substring(0, 1)
                    Else
                        duzey = okuma.Item(1).ToString.Substring(0, 2)
                    End If
                Else
                    duzey = okuma.Item(1).ToString.Substring(0, 1)
                End If
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu And duzey = secilisinifduzeyi Then
                    Dim yeni As New kurumdakisubeler
                    yeni.subeadi = okuma.Item(1).ToString.ToUpper
                    subeler.Add(yeni)
                End If

            End While
            geneldegiskenler.baglanti.Close()
        ElseIf sinifduzeyi3.Items.Count <> 0 Then
            If sinifduzeyi3.Text.Substring(1, 1) = "." Then
                secilisinifduzeyi = sinifduzeyi3.Text.Substring(0, 1)
            Else
                secilisinifduzeyi = sinifduzeyi3.Text.Substring(0, 2)
            End If
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from siniflar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                Dim duzey As String = ""
                If okuma.Item(1).ToString.Substring(0, 1) = "1" Then
                    If okuma.Item(1).ToString.Substring(1, 1) = "/" Then
                        duzey = okuma.Item(1).ToString.Substring(0, 1)
                    Else
                        duzey = okuma.Item(1).ToString.Substring(0, 2)
                    End If
                Else
                    duzey = okuma.Item(1).ToString.Substring(0, 1)
                End If
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi2).kurumkodu And duzey = secilisinifduzeyi Then
                    Dim yeni As New kurumdakisubeler
                    yeni.subeadi = okuma.Item(1).ToString.ToUpper
                    subeler.Add(yeni)
                End If

            End While
            geneldegiskenler.baglanti.Close()
        Else
            ' With neither grade list filled, the timer is stopped and the window stays disabled.
            MsgBox("önemli hata")
            Timer2.Stop()
            Exit Sub
        End If
        ' Fewer than 10 sections use netegoresube.xlsx and 10 or more use netegoresube2.xlsx, so 9
        ' sections take the first and 10 the second. Net modes copy to subeRapor.xlsx, while puan
        ' modes use their own templates and copy to subeRapor1.xlsx.
        If subekarsilastirmacinsi = "Net" Or subekarsilastirmacinsi = "sinavNet" Then
            If subeler.Count < 10 Then
                dosyaadi = geneldegiskenler.yol & "/veriler\netegoresube.xlsx"

            Else
                dosyaadi = geneldegiskenler.yol & "/veriler\netegoresube2.xlsx"

            End If
            ' Both wait panels are hidden because this tick serves raporla3 (bekle2) and raporla4
            ' (bekle3).
            Try
                If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\subeRapor.xlsx") Then
                    My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\subeRapor.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(dosyaadi, geneldegiskenler.yol & "/veriler\subeRapor.xlsx")
            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Timer2.Stop()
                bekle2.Visibility = Visibility.Hidden
                bekle3.Visibility = Visibility.Hidden
                Me.IsEnabled = True
                Exit Sub
            End Try

            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\subeRapor.xlsx")

        End If
        ' The puan branch mirrors the net branch above, differing only in its template names and
        ' its target file.
        If subekarsilastirmacinsi = "Puan" Or subekarsilastirmacinsi = "sinavPuan" Then
            If subeler.Count < 10 Then
                dosyaadi = geneldegiskenler.yol & "/veriler\puanagoresube.xlsx"

            Else
                dosyaadi = geneldegiskenler.yol & "/veriler\puanagoresube2.xlsx"

            End If
            Try
                If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\subeRapor1.xlsx") Then
                    My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\subeRapor1.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(dosyaadi, geneldegiskenler.yol & "/veriler\subeRapor1.xlsx")
            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Timer2.Stop()
                bekle2.Visibility = Visibility.Hidden
                bekle3.Visibility = Visibility.Hidden
                Me.IsEnabled = True
                Exit Sub
            End Try

            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\subeRapor1.xlsx")
        End If


        ' Rows go to Sayfa2, while header cells are written through Worksheets.Item(1) of the
        ' active workbook, the one opened just above.
        xlsayfa = xlkitap.Sheets("Sayfa2")
        If subekarsilastirmacinsi = "Net" Or subekarsilastirmacinsi = "Puan" Then

            ' The name shown is re-read from kurumlar by code rather than taken from the combo
            ' box.
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from kurumlar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                    secilikurumadi = okuma.Item(1).ToString

                End If

            End While
            geneldegiskenler.baglanti.Close()

            ' B3 to B6 hold the institution code, its name, the grade text and a title naming the
            ' comparison kind.
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(3, 2) = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(4, 2) = secilikurumadi
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(5, 2) = sinifduzeyi2.Text
            If subekarsilastirmacinsi = "Net" Then
                xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(6, 2) = "YAPILAN TÜM SINAVLARIN NET ORTALAMALARI"
            End If
            If subekarsilastirmacinsi = "Puan" Then
                xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(6, 2) = "YAPILAN TÜM SINAVLARIN PUAN ORTALAMALARI"
            End If

            ' Each section triggers a full depo scan. Rows of the institution whose upper-cased
            ' column 6 equals the section name add their nets and puan into the ort fields, across
            ' all exams. The fields are then divided by the row count, so sums of 90 over 6 rows
            ' give 15, and rows with empty cells still count.
            For i = 0 To subeler.Count - 1
                Dim toplamogrencisayi As Integer = 0
                Dim okuma2 As OleDbDataReader
                Dim sorgu2 As String = "SELECT * FROM depo"
                komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
                geneldegiskenler.baglanti.Open()
                okuma2 = komut.ExecuteReader
                While okuma2.Read
                    If okuma2.Item(3).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu And okuma2.Item(6).ToString.ToUpper = subeler(i).subeadi Then
                        If okuma2.Item(9).ToString = "" Then
                        Else
                            subeler.Item(i).turkceort = subeler.Item(i).turkceort + Convert.ToDouble(okuma2.Item(9).ToString)
                        End If
                        If okuma2.Item(12).ToString = "" Then
                        Else
                            subeler.Item(i).sosort = subeler.Item(i).sosort + Convert.ToDouble(okuma2.Item(12).ToString)
                        End If
                        If okuma2.Item(15).ToString = "" Then
                        Else
                            subeler.Item(i).dinort = subeler.Item(i).dinort + Convert.ToDouble(okuma2.Item(15).ToString)
                        End If
                        If okuma2.Item(18).ToString = "" Then
                        Else
                            subeler.Item(i).ingort = subeler.Item(i).ingort + Convert.ToDouble(okuma2.Item(18).ToString)
                        End If
                        If okuma2.Item(21).ToString = "" Then
                        Else
                            subeler.Item(i).matort = subeler.Item(i).matort + Convert.ToDouble(okuma2.Item(21).ToString)
                        End If
                        If okuma2.Item(24).ToString = "" Then
                        Else
                            subeler.Item(i).fenort = subeler.Item(i).fenort + Convert.ToDouble(okuma2.Item(24).ToString)
                        End If

                        If okuma2.Item(28).ToString = "" Then
                        Else
                            subeler.Item(i).puanort = subeler.Item(i).puanort + Convert.ToDouble(okuma2.Item(28).ToString)
                        End If
                        toplamogrencisayi = toplamogrencisayi + 1
                    End If
                End While
                geneldegiskenler.baglanti.Close()

                subeler.Item(i).turkceort = subeler.Item(i).turkceort / toplamogrencisayi

                subeler.Item(i).sosort = subeler.Item(i).sosort / toplamogrencisayi
                subeler.Item(i).dinort = subeler.Item(i).dinort / toplamogrencisayi
                subeler.Item(i).ingort = subeler.Item(i).ingort / toplamogrencisayi
                subeler.Item(i).matort = subeler.Item(i).matort / toplamogrencisayi
                subeler.Item(i).fenort = subeler.Item(i).fenort / toplamogrencisayi
                subeler.Item(i).puanort = subeler.Item(i).puanort / toplamogrencisayi
                ' In Net mode, row 2 + i holds the section name in A and six subject averages in B
                ' to G. In Puan mode it holds the name in A and the puan average in B, all rounded
                ' to two decimals.
                If subekarsilastirmacinsi = "Net" Then
                    xlsayfa.Cells(2 + i, 1) = subeler.Item(i).subeadi
                    xlsayfa.Cells(2 + i, 2) = Math.Round(subeler.Item(i).turkceort, 2)
                    xlsayfa.Cells(2 + i, 3) = Math.Round(subeler.Item(i).sosort, 2)
                    xlsayfa.Cells(2 + i, 4) = Math.Round(subeler.Item(i).dinort, 2)
                    xlsayfa.Cells(2 + i, 5) = Math.Round(subeler.Item(i).ingort, 2)
                    xlsayfa.Cells(2 + i, 6) = Math.Round(subeler.Item(i).matort, 2)
                    xlsayfa.Cells(2 + i, 7) = Math.Round(subeler.Item(i).fenort, 2)
                Else
                    If subekarsilastirmacinsi = "Puan" Then
                        xlsayfa.Cells(2 + i, 1) = subeler.Item(i).subeadi
                        xlsayfa.Cells(2 + i, 2) = Math.Round(subeler.Item(i).puanort, 2)

                    End If

                End If

            Next


        End If

        ' Same as the all-exams branch, but each depo row must also belong to the exam chosen in
        ' sinavsec2, and B6 shows that exam's name instead of a title.
        If subekarsilastirmacinsi = "sinavNet" Or subekarsilastirmacinsi = "sinavPuan" Then
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from kurumlar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi2).kurumkodu Then
                    secilikurumadi = okuma.Item(1).ToString

                End If

            End While
            geneldegiskenler.baglanti.Close()

            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(3, 2) = geneldegiskenler.kurumlarliste(secilikurumindexi2).kurumkodu
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(4, 2) = secilikurumadi
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(5, 2) = sinifduzeyi3.Text
            xluygulama.ActiveWorkbook.Worksheets.Item(1).Cells(6, 2) = sinavsec2.Text.ToUpper
            For i = 0 To subeler.Count - 1
                Dim toplamogrencisayi As Integer = 0
                Dim okuma2 As OleDbDataReader
                Dim sorgu2 As String = "SELECT * FROM depo"
                komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
                geneldegiskenler.baglanti.Open()
                okuma2 = komut.ExecuteReader
                While okuma2.Read
                    If okuma2.Item(3).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi2).kurumkodu And okuma2.Item(6).ToString.ToUpper = subeler(i).subeadi And okuma2.Item(0).ToString.ToUpper = sinavsec2.Text.ToUpper Then
                        If okuma2.Item(9).ToString = "" Then
                        Else
                            subeler.Item(i).turkceort = subeler.Item(i).turkceort + Convert.ToDouble(okuma2.Item(9).ToString)
                        End If
                        If okuma2.Item(12).ToString = "" Then
                        Else
                            subeler.Item(i).sosort = subeler.Item(i).sosort + Convert.ToDouble(okuma2.Item(12).ToString)
                        End If
                        If okuma2.Item(15).ToString = "" Then
                        Else
                            subeler.Item(i).dinort = subeler.Item(i).dinort + Convert.ToDouble(okuma2.Item(15).ToString)
                        End If
                        If okuma2.Item(18).ToString = "" Then
                        Else
                            subeler.Item(i).ingort = subeler.Item(i).ingort + Convert.ToDouble(okuma2.Item(18).ToString)
                        End If
                        If okuma2.Item(21).ToString = "" Then
                        Else
                            subeler.Item(i).matort = subeler.Item(i).matort + Convert.ToDouble(okuma2.Item(21).ToString)
                        End If
                        If okuma2.Item(24).ToString = "" Then
                        Else
                            subeler.Item(i).fenort = subeler.Item(i).fenort + Convert.ToDouble(okuma2.Item(24).ToString)
                        End If

                        If okuma2.Item(28).ToString = "" Then
                        Else
                            subeler.Item(i).puanort = subeler.Item(i).puanort + Convert.ToDouble(okuma2.Item(28).ToString)
                        End If
                        toplamogrencisayi = toplamogrencisayi + 1
                    End If
                End While
                geneldegiskenler.baglanti.Close()
                subeler.Item(i).turkceort = subeler.Item(i).turkceort / toplamogrencisayi
                subeler.Item(i).sosort = subeler.Item(i).sosort / toplamogrencisayi
                subeler.Item(i).dinort = subeler.Item(i).dinort / toplamogrencisayi
                subeler.Item(i).ingort = subeler.Item(i).ingort / toplamogrencisayi
                subeler.Item(i).matort = subeler.Item(i).matort / toplamogrencisayi
                subeler.Item(i).fenort = subeler.Item(i).fenort / toplamogrencisayi
                subeler.Item(i).puanort = subeler.Item(i).puanort / toplamogrencisayi
                If subekarsilastirmacinsi = "sinavNet" Then
                    xlsayfa.Cells(2 + i, 1) = subeler.Item(i).subeadi
                    xlsayfa.Cells(2 + i, 2) = Math.Round(subeler.Item(i).turkceort, 2)
                    xlsayfa.Cells(2 + i, 3) = Math.Round(subeler.Item(i).sosort, 2)
                    xlsayfa.Cells(2 + i, 4) = Math.Round(subeler.Item(i).dinort, 2)
                    xlsayfa.Cells(2 + i, 5) = Math.Round(subeler.Item(i).ingort, 2)
                    xlsayfa.Cells(2 + i, 6) = Math.Round(subeler.Item(i).matort, 2)
                    xlsayfa.Cells(2 + i, 7) = Math.Round(subeler.Item(i).fenort, 2)
                Else
                    If subekarsilastirmacinsi = "sinavPuan" Then
                        xlsayfa.Cells(2 + i, 1) = subeler.Item(i).subeadi
                        xlsayfa.Cells(2 + i, 2) = Math.Round(subeler.Item(i).puanort, 2)

                    End If
                End If

            Next
        End If
        ' Sayfa2 is hidden, presumably holding data other sheets read, before Excel is shown and
        ' the window re-enabled.
        xlsayfa.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
        xluygulama.Visible = True
        Timer2.Stop()
        bekle2.Visibility = Visibility.Hidden
        bekle3.Visibility = Visibility.Hidden
        Me.IsEnabled = True

    End Sub
    ''' <summary>
    ''' Zeroes every counter, sum and rank of each okullistesi entry. Timer1 then starts counting
    ''' and Timer5 starts adding from zero on each school report.
    ''' </summary>
    Private Sub okulverilerinisil()
        If okullistesi.Count > 0 Then
            For i = 0 To okullistesi.Count - 1
                okullistesi(i).ogrencisayisi = 0
                okullistesi(i).yuzdeonogrencisayisi = 0
                okullistesi(i).yuzdeonogrenciyuzdesi = 0
                okullistesi(i).sinavagirenogrencisayisi = 0
                okullistesi(i).okulsinavortalamapuani = 0
                okullistesi(i).kurumturkcenet = 0
                okullistesi(i).kurumturkcedogru = 0
                okullistesi(i).kurumturkceyanlis = 0

                okullistesi(i).kurumsosnet = 0
                okullistesi(i).kurumsosdogru = 0
                okullistesi(i).kurumsosyanlis = 0

                okullistesi(i).kurumfennet = 0
                okullistesi(i).kurumfendogru = 0
                okullistesi(i).kurumfenyanlis = 0

                okullistesi(i).kurumdinnet = 0
                okullistesi(i).kurumdindogru = 0
                okullistesi(i).kurumdinyanlis = 0

                okullistesi(i).kurumingnet = 0
                okullistesi(i).kurumingdogru = 0
                okullistesi(i).kurumingyanlis = 0

                okullistesi(i).kurummatnet = 0
                okullistesi(i).kurummatdogru = 0
                okullistesi(i).kurummatyanlis = 0

                okullistesi(i).kurumtopnet = 0
                okullistesi(i).kurumturkcesiralamasi = 0
                okullistesi(i).kurumsossiralamasi = 0
                okullistesi(i).kurumdinsiralamasi = 0
                okullistesi(i).kurumingsiralamasi = 0
                okullistesi(i).kurummatsiralamasi = 0
                okullistesi(i).kurumfensiralamasi = 0
                okullistesi(i).kurumtopsiralamasi = 0
                okullistesi(i).kurumpuansiralamasi = 0
            Next
        End If


    End Sub

    ''' <summary>
    ''' Panel4 uses raporla4, which shares Timer2 with raporla3. The mode set here selects the
    ''' exam-specific net branch.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Panel4.Visibility = Visibility.Visible
        subekarsilastirmacinsi = "sinavNet"
    End Sub

    ''' <summary>
    ''' Works like the sinavsec handler, filling sinavtarihi2 and yayin2 for Panel4.
    ''' </summary>
    Private Sub sinavsec2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles sinavsec2.SelectionChanged
        Try
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from sinavlar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If sinavsec2.SelectedItem = okuma.Item(0).ToString.ToUpper Then
                    sinavtarihi2.Text = okuma.Item(1).ToString.ToUpper
                    yayin2.Text = okuma.Item(2).ToString.ToUpper
                End If
            End While
            geneldegiskenler.baglanti.Close()
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Lists every grade level of the institution, as kurumkodu2 does, for the Panel4 reports.
    ''' </summary>
    Private Sub kurumkodu3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles kurumkodu3.SelectionChanged
        Try
            Dim secilikurumindexi As Integer = kurumkodu3.SelectedIndex
            sinifduzeyi3.Items.Clear()
            Dim sinifistem As New List(Of String)
            Dim sinifistem2 As New List(Of String)
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from siniflar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(0).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                    sinifistem.Add(okuma.Item(1).ToString.ToUpper)
                End If
            End While
            geneldegiskenler.baglanti.Close()
            If sinifistem.Count > 0 Then
                For a = 0 To sinifistem.Count - 1
                    If sinifistem2.Count = 0 Then
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                            Else
                                sinifistem2.Add(sinifistem.Item(a).Substring(0, 2))
                            End If
                        Else
                            sinifistem2.Add(sinifistem.Item(a).Substring(0, 1))
                        End If

                    Else
                        Dim buyukta As Boolean = False
                        Dim yenisinif As String = ""
                        If sinifistem.Item(a).Substring(0, 1) = "1" Then
                            If sinifistem.Item(a).Substring(1, 1) = "/" Then
                                yenisinif = sinifistem.Item(a).Substring(0, 1)
                            Else
                                yenisinif = sinifistem.Item(a).Substring(0, 2)
                            End If
                        Else
                            yenisinif = sinifistem.Item(a).Substring(0, 1)
                        End If
                        For b = 0 To sinifistem2.Count - 1
                            If yenisinif = sinifistem2.Item(b) Then
                                buyukta = True
                                Exit For
                            End If
                        Next
                        If buyukta = False Then
                            sinifistem2.Add(yenisinif)
                        End If
                    End If

                Next
                For c = 0 To sinifistem2.Count - 1

                    sinifduzeyi3.Items.Add(sinifistem2.Item(c) & ".SINIF")

                Next
            End If
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Offers only exams set for the chosen grade that the chosen institution actually took part
    ''' in. sinavlar column 4 is compared upper-cased with the combo text, such as "7.SINIF". Each
    ''' candidate exam then costs one depo scan for a row with its code in column 3.
    ''' </summary>
    Private Sub sinifduzeyi3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles sinifduzeyi3.SelectionChanged
        Try
            Dim secilikurumindexi As Integer = kurumkodu3.SelectedIndex
            sinavsec2.Items.Clear()
            sinavtarihi2.Text = ""
            yayin2.Text = ""
            Dim sinavlista As New List(Of String)
            Dim okuma As OleDbDataReader
            Dim sorgu As String = "select * from sinavlar"
            komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            okuma = komut.ExecuteReader
            While okuma.Read
                If okuma.Item(4).ToString.ToUpper = sinifduzeyi3.SelectedItem.ToString Then
                    sinavlista.Add(okuma.Item(0).ToString.ToUpper)
                End If
            End While
            geneldegiskenler.baglanti.Close()
            ' The scan stops at the first matching row, so each exam is added once however many of
            ' the institution's students sat it.
            For i = 0 To sinavlista.Count - 1
                Dim sorgu2 As String = "select * from depo"
                komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
                geneldegiskenler.baglanti.Open()
                Dim okuma2 As OleDbDataReader
                okuma2 = komut.ExecuteReader
                While okuma2.Read
                    If okuma2.Item(0).ToString.ToUpper = sinavlista.Item(i) Then
                        If okuma2.Item(3).ToString = geneldegiskenler.kurumlarliste(secilikurumindexi).kurumkodu Then
                            sinavsec2.Items.Add(okuma2.Item(0).ToString.ToUpper)
                            Exit While
                        End If
                    End If
                End While
                geneldegiskenler.baglanti.Close()
            Next
        Catch ex As Exception
            geneldegiskenler.baglanti.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The exam is validated as well, because Timer2's sinavNet and sinavPuan branches filter depo
    ''' by sinavsec2.Text.
    ''' </summary>
    Private Sub raporla4_Click(sender As Object, e As EventArgs) Handles raporla4.Click
        If kurumkodu3.Text = "" Then
            MsgBox("Lütfen kurum kodunu giriniz.")
            Exit Sub
        ElseIf sinifduzeyi3.Text = "" Then
            MsgBox("Lütfen bir sınıf düzeyi seçiniz.")
            Exit Sub
        ElseIf sinavsec2.Text = "" Then
            MsgBox("Lütfen bir sınav seçiniz.")
            Exit Sub
        End If
        bekle3.Visibility = Visibility.Visible
        Me.IsEnabled = False
        Timer2 = New DispatcherTimer
        Timer2.Interval = TimeSpan.FromSeconds(0.02)
        AddHandler Timer2.Tick, AddressOf Timer2_Tick
        Timer2.Start()
    End Sub

    ''' <summary>
    ''' Sets the exam-specific puan mode for Panel4.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Panel4.Visibility = Visibility.Visible
        subekarsilastirmacinsi = "sinavPuan"
    End Sub


    ''' <summary>
    ''' Stops first so it runs once. For each sinavlar row, a second reader scans depo on the same
    ''' open connection for that exam's distinct, non-blank institution codes from column 3. Only
    ''' exams with more than one institution are offered.
    ''' </summary>
    Private Sub Timer4_Tick(sender As Object, e As EventArgs)
        Timer4.Stop()
        ' Cleared first so a second click does not list every exam twice.
        sinavsec.Items.Clear()
        Dim okuma As OleDbDataReader
        Dim sorgu As String = "select * from sinavlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        okuma = komut.ExecuteReader
        While okuma.Read
            Dim kurumlarsinava As New List(Of String)


            Dim okuma2 As OleDbDataReader
            Dim buyukta As Boolean = False
            Dim sorgu2 As String = "SELECT * FROM depo"
            komut = New OleDbCommand(sorgu2, geneldegiskenler.baglanti)
            okuma2 = komut.ExecuteReader
            While okuma2.Read
                If okuma2.Item(0).ToString.ToUpper = okuma.Item(0).ToString.ToUpper Then
                    ' buyukta is set when the code is already listed, and reset in the Else so the
                    ' next row starts false.
                    If kurumlarsinava.Count > 0 Then
                        For a = 0 To kurumlarsinava.Count - 1
                            If okuma2.Item(3).ToString = kurumlarsinava.Item(a) Then
                                buyukta = True
                                Exit For
                            End If
                        Next
                        If buyukta = False Then
                            If okuma2.Item(3).ToString <> "" And okuma2.Item(3).ToString <> " " Then

                                kurumlarsinava.Add(okuma2.Item(3).ToString)

                            End If

                        Else
                            buyukta = False
                        End If
                    Else
                        If okuma2.Item(3).ToString <> "" And okuma2.Item(3).ToString <> " " Then
                            kurumlarsinava.Add(okuma2.Item(3).ToString)
                        End If
                    End If

                End If
            End While
            ' An exam taken by a single institution is left out of the list.
            If kurumlarsinava.Count > 1 Then
                sinavsec.Items.Add(okuma.Item(0).ToString.ToUpper)
            End If


        End While
        geneldegiskenler.baglanti.Close()
    End Sub

    ''' <summary>
    ''' All four buttons reset the window through sifirla.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button4.Click, Button3.Click, Button6.Click, Button5.Click
        sifirla()
    End Sub

    ''' <summary>
    ''' Opens klavuz.pdf from the application folder with the program the system associates with the
    ''' file.
    ''' </summary>
    Private Sub yardim_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles yardim.MouseUp
        System.Diagnostics.Process.Start(geneldegiskenler.yol & "/klavuz.pdf")
    End Sub
End Class
