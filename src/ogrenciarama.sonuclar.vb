' Searches the depo table over the shared OleDb connection for one student's exam results and
' shows them in a grid. It also ranks the student within a chosen exam, builds bar-chart shapes
' for scores and exports results to Excel. ara2 fills
' basla.geneldegiskenler.veritablosuogrenciarama, and the chart builders, ortalamaver, the ranking
' and the exports all read that table by row index. Each query opens the shared connection, scans
' every depo row in code and closes it again, so the connection must be closed before the next
' query. Exports copy a template workbook, fill its header at once, then let Timer1_Tick write one
' result row per tick.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading

Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    ''' <summary>
    ''' Reused by every query in this window; each method replaces it with a new command over
    ''' basla.geneldegiskenler.baglanti.
    ''' </summary>
    Private komut As OleDbCommand

    ''' <summary>
    ''' Searches all institutions. It keeps depo rows whose date (column 1) lies in the picked
    ''' range, and whose number (column 4) equals the typed number or, when no number is typed,
    ''' whose name (column 5) starts with the typed name. The matches are sorted by date and copied
    ''' into the shared search table.
    ''' </summary>
    Private Sub ara2()
        If ogrenciadi.Text = "" And ogrencino.Text = "" Then
            MsgBox("Öğrenci numarası veya Öğrencinin Adı Soyadı bilgilerinden en az birinin girilmesi zorunludur.")
            Exit Sub
        End If

        Dim sonuclar As List(Of satir) = New List(Of satir)

        Dim geciciyer As satir = New satir
        Dim ilksecilen, sonsecilen As Date

        ' The pickers can be set in either order; the earlier date always becomes ilksecilen, so
        ' the range is the same whichever picker holds the later day.
        If zaman(DateTimePicker1.Text) <= zaman(DateTimePicker2.Text) Then
            ilksecilen = DateTimePicker1.Text
            sonsecilen = DateTimePicker2.Text
        Else
            ilksecilen = DateTimePicker2.Text
            sonsecilen = DateTimePicker1.Text
        End If

        ' The average labels are cleared before the new results are loaded; nothing in this method
        ' fills them again.
        turkceort.Content = ""
        sosort.Content = ""
        dinort.Content = ""
        ingort.Content = ""
        matort.Content = ""
        fenort.Content = ""
        genelort.Content = ""
        ortalamapuan.Content = ""

        ' An empty number box means a name search; a typed number takes precedence over any typed
        ' name.
        If ogrencino.Text = "" Then
            Dim komutcumlesi As String = "select * from depo"
            komut = New OleDbCommand(komutcumlesi, basla.geneldegiskenler.baglanti)
            basla.geneldegiskenler.baglanti.Open()
            Dim sonuc As OleDbDataReader
            sonuc = komut.ExecuteReader
            While sonuc.Read
                If zaman(sonuc(1)) >= ilksecilen And zaman(sonuc(1)) <= sonsecilen Then
                    ' The length check keeps Substring in range, so a typed name longer than the
                    ' stored one is skipped instead of throwing. Only the typed text is
                    ' uppercased, so a stored name that is not in upper case never matches.
                    If ogrenciadi.Text.Length <= sonuc(5).ToString.Length Then
                        If ogrenciadi.Text.ToUpper = sonuc(5).ToString.Substring(0, ogrenciadi.Text.Length) Then
                            Dim geciciyer2 As satir = New satir
                            ' Columns 0 to 33 are copied. Columns 9, 12, 15, 18, 21, 24 and 27 are
                            ' cut to 5 characters and column 28 to 7, so a stored 12.3456789 in
                            ' column 28 becomes 12.3456.
                            For i = 0 To 33
                                If i = 9 Or i = 12 Or i = 15 Or i = 18 Or i = 21 Or i = 24 Or i = 27 Then
                                    If sonuc(i).ToString.Length > 5 Then
                                        geciciyer2.veri(i) = sonuc(i).ToString.Substring(0, 5).ToUpper
                                    Else
                                        geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                    End If
                                Else
                                    If i = 28 Then
                                        If sonuc(i).ToString.Length > 7 Then
                                            geciciyer2.veri(i) = sonuc(i).ToString.Substring(0, 7).ToUpper
                                        Else
                                            geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                        End If
                                    Else
                                        geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                    End If
                                End If
                            Next
                            sonuclar.Add(geciciyer2)
                        End If
                    End If
                End If
            End While
            basla.geneldegiskenler.baglanti.Close()
        Else

            Dim komutcumlesi As String = "select * from depo"
            komut = New OleDbCommand(komutcumlesi, basla.geneldegiskenler.baglanti)
            basla.geneldegiskenler.baglanti.Open()
            Dim sonuc As OleDbDataReader
            sonuc = komut.ExecuteReader
            While sonuc.Read
                If zaman(sonuc(1)) >= ilksecilen And zaman(sonuc(1)) <= sonsecilen Then
                    ' Exact comparison: the stored number is neither uppercased nor trimmed, so
                    ' only an identical string matches.
                    If ogrencino.Text.ToUpper = sonuc(4).ToString Then
                        Dim geciciyer2 As satir = New satir
                        For i = 0 To 33
                            If i = 9 Or i = 12 Or i = 15 Or i = 18 Or i = 21 Or i = 24 Or i = 27 Then
                                If sonuc(i).ToString.Length > 5 Then
                                    geciciyer2.veri(i) = sonuc(i).ToString.Substring(0, 5).ToUpper
                                Else
                                    geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                End If
                            Else
                                If i = 28 Then
                                    If sonuc(i).ToString.Length > 7 Then
                                        geciciyer2.veri(i) = sonuc(i).ToString.Substring(0, 7).ToUpper
                                    Else
                                        geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                    End If
                                Else
                                    geciciyer2.veri(i) = sonuc(i).ToString.ToUpper
                                End If
                            End If
                        Next
                        sonuclar.Add(geciciyer2)
                    End If
                End If
            End While
            basla.geneldegiskenler.baglanti.Close()
        End If

        ' Exchange sort by date (column 1), earliest first. Rows with equal dates can change their
        ' relative order: with A and B on the same day and an earlier C third, the first pass
        ' yields C, B, A.
        If sonuclar.Count > 1 Then
            For i = 0 To sonuclar.Count - 2
                For j = i + 1 To sonuclar.Count - 1
                    If zaman(sonuclar(j).veri(1)) < zaman(sonuclar(i).veri(1)) Then
                        geciciyer = sonuclar(i)
                        sonuclar(i) = sonuclar(j)
                        sonuclar(j) = geciciyer
                    End If
                Next
            Next
        End If

        ' With no matches the table is not cleared, so the grid keeps showing the previous search.
        If sonuclar.Count > 0 Then
            basla.geneldegiskenler.veritablosuogrenciarama.Rows.Clear()
            For i = 0 To sonuclar.Count - 1
                basla.geneldegiskenler.veritablosuogrenciarama.Rows.Add()
                For j = 0 To 33
                    basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(j) = sonuclar(i).veri(j)
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds a 30-wide bar for the score in row sayi, column hucre. Height is score/5*18, so a
    ''' score of 20 gives 72, and the top is set to 100-72=28 so the bar stands on a baseline at
    ''' y=100. Each row moves 45 to the right, so row 2 starts at 46+90=136. Scores of 15 and up are
    ''' green, 10–14 cyan, 5–9 orange, and lower ones red.
    ''' </summary>
    Public Function grafiksutunu(sayi As Integer, hucre As Integer) As System.Windows.Shapes.Rectangle
        Dim yukseklik As Double = 0
        Dim sutunicerik As String = basla.geneldegiskenler.veritablosuogrenciarama.Rows(sayi)(hucre).ToString
        Dim ge As System.Windows.Shapes.Rectangle = New System.Windows.Shapes.Rectangle
        ge.Width = 30
        Try
            If CInt(sutunicerik) > 0 Then
                yukseklik = (CInt(sutunicerik) / 5) * 18
            Else
                yukseklik = 0
            End If
            If CInt(sutunicerik) >= 15 Then
                ge.Fill = System.Windows.Media.Brushes.Green
            ElseIf CInt(sutunicerik) >= 10 Then
                ge.Fill = System.Windows.Media.Brushes.Cyan
            ElseIf CInt(sutunicerik) >= 5 Then
                ge.Fill = System.Windows.Media.Brushes.Orange
            Else
                ge.Fill = System.Windows.Media.Brushes.Red
            End If
        Catch ex As Exception
            ' Blank or non-numeric text makes CInt throw, and the bar then gets zero height and a
            ' red fill.
            yukseklik = 0
            ge.Fill = System.Windows.Media.Brushes.Red
        End Try
        ge.Height = yukseklik
        Canvas.SetTop(ge, 100 - yukseklik)
        Canvas.SetLeft(ge, 46 + 45 * sayi)

        Return ge
    End Function

    ''' <summary>
    ''' Builds a label holding the exam title (column 0) of row sayi, rotated 90 degrees and placed
    ''' at y=104, just under the bars' baseline. Its left offset of 73+45*sayi steps with the bar of
    ''' the same row.
    ''' </summary>
    Public Function grafikbaslikyazilari(sayi As Integer) As Label
        Dim ge As New Label
        ge.Padding = New System.Windows.Thickness(0)
        ge.Width = 68
        ge.Height = 30
        ge.RenderTransform = New RotateTransform(90, 0.49, 0.464)
        Canvas.SetTop(ge, 104)
        Canvas.SetLeft(ge, 73 + 45 * sayi)
        Dim c As New TextBlock
        c.Text = basla.geneldegiskenler.veritablosuogrenciarama.Rows(sayi)(0).ToString
        c.FontSize = 10
        c.TextWrapping = TextWrapping.Wrap
        ge.Content = c

        Return ge
    End Function

    ''' <summary>
    ''' Builds the value label above a bar, using the same height formula as grafiksutunu. Its top
    ''' of 87-height puts this 11-high label 2 units above the bar top at 100-height. Left
    ''' 41+45*sayi with width 40 centres it on the bar at 46+45*sayi: for row 0 both centres are at
    ''' 61.
    ''' </summary>
    Public Function grafikpuanyazilari(sayi As Integer, hucre As Integer) As Label
        Dim yukseklik As Double = 0
        Dim sutunicerik As String = basla.geneldegiskenler.veritablosuogrenciarama.Rows(sayi)(hucre).ToString
        Dim ge As New Label
        Try
            If CInt(sutunicerik) > 0 Then
                yukseklik = (CInt(sutunicerik) / 5) * 18
            Else
                yukseklik = 0
            End If
            ge.Content = sutunicerik
        Catch ex As Exception
            ' Non-numeric text is shown as 0 with the label resting on the baseline.
            ge.Content = 0
            yukseklik = 0
        End Try

        ge.Padding = New System.Windows.Thickness(0)
        Canvas.SetTop(ge, 87 - yukseklik)
        Canvas.SetLeft(ge, 41 + 45 * sayi)
        ge.Width = 40
        ge.Height = 11
        ge.HorizontalContentAlignment = HorizontalAlignment.Center
        ge.FontSize = 10

        Return ge
    End Function

    ''' <summary>
    ''' Averages column sutunno over every row of the search table and cuts the text to sorgusayisi
    ''' characters. Blank cells add nothing but still count in the divisor, so values 10, blank, 20
    ''' give 30/3 = 10. With no rows it divides 0 by 0 and returns the text of NaN. Non-numeric text
    ''' makes CInt throw.
    ''' </summary>
    Private Function ortalamaver(sutunno As Integer, sorgusayisi As Integer) As String
        Dim sonuc As String
        Dim toplam As Double
        For i = 0 To basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count - 1
            If basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(sutunno).ToString <> "" Then
                toplam = toplam + CInt(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(sutunno).ToString)
            End If
        Next
        If (toplam / basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count).ToString.Length > sorgusayisi Then
            sonuc = (toplam / basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count).ToString.Substring(0, sorgusayisi)
        Else
            sonuc = (toplam / basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count).ToString
        End If
        Return sonuc
    End Function

    ''' <summary>
    ''' Any mouse-up inside the result grid rebuilds the ranking for the currently selected row.
    ''' </summary>
    Private Sub DataGridView1_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles DataGridView1.PreviewMouseUp
        datagridview1cellclick()
    End Sub

    ''' <summary>
    ''' Ranks every student who took the exam of the selected result row. The row is read through
    ''' DefaultView, so the index follows the grid's current sorting. All depo rows with the same
    ''' column 0 text, compared case-insensitively, become ogrenci entries. They are sorted by total
    ''' (column 28), highest first, and written to the ranking table with rank i+1. Any exception,
    ''' including a missing selection (index -1), ends the update without a message.
    ''' </summary>
    Private Sub datagridview1cellclick()
        Try

            Dim secilen As Integer = DataGridView1.SelectedIndex

            sinavbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(secilen)(0).ToString
            Dim ogrno As String = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(secilen)(4).ToString
            ogrencilabel.Content = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(secilen)(5).ToString + "  SIRALAMASI :"

            basla.geneldegiskenler.veritablosuogrencisiralama.Rows.Clear()

            Dim sonuclar As List(Of ogrenci) = New List(Of ogrenci)

            Dim geciciyer As ogrenci = New ogrenci
            Dim komutcumlesi As String = "SELECT * FROM depo"
            komut = New OleDbCommand(komutcumlesi, basla.geneldegiskenler.baglanti)
            basla.geneldegiskenler.baglanti.Open()
            Dim sonuc As OleDbDataReader
            sonuc = komut.ExecuteReader
            While sonuc.Read
                If sonuc(0).ToString.ToUpper = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(secilen)(0).ToString.ToUpper Then
                    Dim ogrncler As New ogrenci
                    ogrncler.isim = sonuc(5).ToString.ToUpper
                    ogrncler.numara = sonuc(4).ToString.ToUpper
                    ogrncler.kurumkodu = sonuc(3).ToString.ToUpper
                    ' A blank total counts as 0, so that student sorts to the bottom instead of
                    ' stopping the ranking; other non-numeric totals throw and end it.
                    If sonuc(28).ToString = "" Then
                        ogrncler.puan = 0
                    Else
                        ogrncler.puan = Convert.ToDouble(sonuc(28).ToString)
                    End If
                    ogrncler.turkce = sonuc(9).ToString.ToUpper
                    ogrncler.sosyal = sonuc(12).ToString.ToUpper
                    ogrncler.din = sonuc(15).ToString.ToUpper
                    ogrncler.ingilizce = sonuc(18).ToString.ToUpper
                    ogrncler.matematik = sonuc(21).ToString.ToUpper
                    ogrncler.fen = sonuc(24).ToString.ToUpper
                    sonuclar.Add(ogrncler)
                    ' Looks up the institution name by code in kurumlarliste. With duplicate codes
                    ' the last match wins; with no match kurum is left unset.
                    For i = 0 To basla.geneldegiskenler.kurumlarliste.Count - 1
                        If basla.geneldegiskenler.kurumlarliste(i).kurumkodu = ogrncler.kurumkodu Then
                            ogrncler.kurum = basla.geneldegiskenler.kurumlarliste(i).kurumadi
                        End If
                    Next
                End If
            End While
            basla.geneldegiskenler.baglanti.Close()

            ' Exchange sort, highest puan first. Equal totals get consecutive, distinct ranks in
            ' an order this sort does not keep stable.
            For i = 0 To sonuclar.Count - 2
                For j = i + 1 To sonuclar.Count - 1
                    If sonuclar(j).puan > sonuclar(i).puan Then
                        geciciyer = sonuclar(i)
                        sonuclar(i) = sonuclar(j)
                        sonuclar(j) = geciciyer
                    End If
                Next
            Next

            For i = 0 To sonuclar.Count - 1

                basla.geneldegiskenler.veritablosuogrencisiralama.Rows.Add(i + 1, sonuclar(i).isim, sonuclar(i).puan.ToString, sonuclar(i).numara, sonuclar(i).kurumkodu, sonuclar(i).kurum, kisalt(sonuclar(i).turkce), kisalt(sonuclar(i).sosyal), kisalt(sonuclar(i).din), kisalt(sonuclar(i).ingilizce), kisalt(sonuclar(i).matematik), kisalt(sonuclar(i).fen))
                ' Both institution code and number must match, so a student with the same number
                ' at another institution is not taken for the selected one.
                If sonuclar(i).kurumkodu = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(secilen)(3).ToString Then
                    If sonuclar(i).numara = ogrno Then
                        siralabel.Content = (i + 1).ToString
                    End If
                End If
            Next

            ' Gives the rank as a percentage of all takers: rank 10 of 40 gives Round(0.25, 2)*100
            ' = 25. If the selected student was not found, siralabel keeps its earlier content.
            yuzdeliklabel.Content = (Math.Round(CInt(siralabel.Content) / sonuclar.Count, 2) * 100).ToString

        Catch ex As Exception

        Finally
            ' The shared connection is closed even when reading fails, so later searches can open it.
            basla.geneldegiskenler.baglanti.Close()
        End Try
    End Sub

    Private Function kisalt(yazi As String) As Double
        Dim yzd As Double = 0
        Dim noktavar As Boolean = False
        If yazi.Length > 0 Then
            If yazi.Length > 5 Then
                yazi = yazi.Substring(0, 5)
            End If
            Dim dogrulukyaniskilindimi As Boolean = True
            For i = 0 To yazi.Length - 1
                Dim dogrulukbool As Boolean = False
                ' A separator does not end this loop at k=0. That pass sets noktavar, and on the
                ' next k the same character is accepted because noktavar is now set.
                For k = 0 To 9
                    If yazi(i) = k.ToString Then
                        dogrulukbool = True
                        Exit For
                    ElseIf yazi(i) = "," Then
                        If noktavar = False Then
                            noktavar = True
                        Else
                            dogrulukbool = True
                            Exit For
                        End If
                    ElseIf yazi(i) = "." Then
                        If noktavar = False Then
                            ' Replace changes every dot in the string, not only the current one.
                            yazi = yazi.Replace(".", ",")
                            noktavar = True
                        Else
                            dogrulukbool = True
                            Exit For
                        End If
                    End If
                Next
                If dogrulukbool = False Then
                    dogrulukyaniskilindimi = False
                    Exit For
                End If
            Next
            If dogrulukyaniskilindimi = True Then
                yzd = Convert.ToDouble(yazi)

            End If
        End If
        Return yzd
    End Function

    ''' <summary>
    ''' Acts only when results exist and sinavbasligi is still empty. It starts a one-shot 0.02 s
    ''' timer whose tick sizes the ranking grid and then builds the ranking. Each qualifying click
    ''' creates a new timer.
    ''' </summary>
    Private Sub basarisiralama_MouseUp(sender As Object, e As MouseButtonEventArgs)
        If basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count > 0 Then
            If sinavbasligi.Content = "" Then
                timer = New DispatcherTimer()
                timer.Interval = TimeSpan.FromSeconds(0.02)
                'yapılacak işlemi .Tick ile belirtiyoruz
                AddHandler timer.Tick, AddressOf timer_Tick
                'timer başlama
                timer.Start()
            End If
        End If
    End Sub
    Private timer As DispatcherTimer
    ''' <summary>
    ''' Stopping the timer first makes each timer fire once. Column 4 of the ranking grid keeps its
    ''' existing width.
    ''' </summary>
    Private Sub timer_Tick(sender As Object, e As EventArgs)
        'timer durdurma
        timer.Stop()
        DataGridView2.Columns(0).Width = 40
        DataGridView2.Columns(1).Width = 235
        DataGridView2.Columns(2).Width = 65
        DataGridView2.Columns(3).Width = 60
        DataGridView2.Columns(5).Width = 370
        datagridview1cellclick()
    End Sub

    ''' <summary>
    ''' Enter in either box starts a search. An institution must be chosen: the all-institutions
    ''' entry runs ara2, and any other entry runs ara.
    ''' </summary>
    Private Sub ogrenci_KeyUp(sender As Object, e As KeyEventArgs) Handles ogrencino.KeyUp, ogrenciadi.KeyUp
        If e.Key = Key.Enter Then
            If kurumkodu.Text = "" Then
                MsgBox("Kurum adını seçilmesi zorunludur.")
                Exit Sub
            End If
            If kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then
                ara2()
            Else
                ara()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drives the row-by-row Excel export and is shared by both export buttons.
    ''' </summary>
    Private Timer1 As DispatcherTimer

    ''' <summary>
    ''' Blocked in all-institutions mode. Copies the template to myexcel.xlsx and opens it in one
    ''' reused Excel instance. It fills B2–B5 from columns 5, 4, 6 and 3 of the first result row
    ''' only, then hands the rows to Timer1_Tick. The window stays disabled until the last row is
    ''' written, so a second export cannot reset b mid-run.
    ''' </summary>
    Private Sub excele_Click(sender As Object, e As RoutedEventArgs)
        If kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then
            MsgBox("Tüm kurumlarda sorgu yaaparken, bir öğrenciye ait verileri yazdıramazsınız." + vbCr + "Lütfen Öğrencinin kurumunu seçip tekrar sorgulayınız.")
            Exit Sub
        End If
        If basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count > 0 Then
            Me.IsEnabled = False
            b = 0

            Try
                ' Each export overwrites the previous copy of the template. When deleting or
                ' copying fails, the export stops before Open and the window is enabled again.
                If My.Computer.FileSystem.FileExists(basla.geneldegiskenler.yol + "/veriler\myexcel.xlsx") Then
                    My.Computer.FileSystem.DeleteFile(basla.geneldegiskenler.yol + "/veriler\myexcel.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(basla.geneldegiskenler.yol + "/veriler\ogrencisinavbilgileri.xlsx", basla.geneldegiskenler.yol + "/veriler\myexcel.xlsx")
            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Me.IsEnabled = True
                Exit Sub
            End Try

            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(basla.geneldegiskenler.yol + "/veriler\myexcel.xlsx")
            xlsayfa = xlkitap.Sheets("Sayfa1")
            xlsayfa.Cells(2, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString
            xlsayfa.Cells(3, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(4).ToString
            xlsayfa.Cells(4, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(6).ToString
            xlsayfa.Cells(5, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(3).ToString
            ProgressBar1.Value = 0
            ' Sets the progress step per row: 8 rows give 12.5 each.
            barartisi = (100 / basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count)
            Timer1 = New DispatcherTimer()
            Timer1.Interval = TimeSpan.FromSeconds(0.01)
            AddHandler Timer1.Tick, AddressOf Timer1_Tick
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Writes search-table row b to sheet row 9+b. Columns 0–2 go to A–C, and columns 7–33 go to
    ''' sheet columns 4–30 (j-3). Blank cells become 0, and text that is not a number becomes empty.
    ''' After the last row it shows Excel, stops the timer and enables the window again.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs)
        If b = basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count Then
            xluygulama.Visible = True
            Timer1.Stop()
            ProgressBar1.Value = 0
            b = 0
            Me.IsEnabled = True
            Exit Sub
        End If
        xlsayfa.Cells(9 + b, 1) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(b)(0).ToString
        xlsayfa.Cells(9 + b, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(b)(1).ToString
        xlsayfa.Cells(9 + b, 3) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(b)(2).ToString
        For j = 7 To 33

            If basla.geneldegiskenler.veritablosuogrenciarama.Rows(b)(j).ToString = "" Then
                xlsayfa.Cells(9 + b, j - 3) = 0
            Else
                Try
                    xlsayfa.Cells(9 + b, j - 3) = Convert.ToDouble(basla.geneldegiskenler.veritablosuogrenciarama.Rows(b)(j).ToString)
                Catch ex As Exception
                    xlsayfa.Cells(9 + b, j - 3) = ""
                End Try
            End If

        Next

        b = b + 1
        ' The check keeps the bar from passing 100 when repeated fractional steps such as 100/3
        ' add up past it.
        If ProgressBar1.Value + barartisi <= 100 Then
            ProgressBar1.Value = ProgressBar1.Value + barartisi
        End If
    End Sub

    ''' <summary>
    ''' Runs the same export as excele_Click, but from ogrencisinavbilgileri1.xlsx into
    ''' myexcel1.xlsx and without the all-institutions check. It shares Timer1_Tick, b, xlkitap and
    ''' xlsayfa with that export.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs)
        If basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count > 0 Then
            Me.IsEnabled = False
            b = 0

            Try
                If My.Computer.FileSystem.FileExists(basla.geneldegiskenler.yol + "/veriler\myexcel1.xlsx") Then
                    My.Computer.FileSystem.DeleteFile(basla.geneldegiskenler.yol + "/veriler\myexcel1.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(basla.geneldegiskenler.yol + "/veriler\ogrencisinavbilgileri1.xlsx", basla.geneldegiskenler.yol + "/veriler\myexcel1.xlsx")
            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Me.IsEnabled = True
                Exit Sub
            End Try


            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(basla.geneldegiskenler.yol + "/veriler\myexcel1.xlsx")
            xlsayfa = xlkitap.Sheets("Sayfa1")
            xlsayfa.Cells(2, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString
            xlsayfa.Cells(3, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(4).ToString
            xlsayfa.Cells(4, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(6).ToString
            xlsayfa.Cells(5, 2) = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(3).ToString
            ProgressBar1.Value = 0
            barartisi = (100 / basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count)
            Timer1 = New DispatcherTimer()
            Timer1.Interval = TimeSpan.FromSeconds(0.01)
            AddHandler Timer1.Tick, AddressOf Timer1_Tick
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Hold the workbook and sheet opened by the latest export; Timer1_Tick writes through xlsayfa,
    ''' so starting a new export redirects it.
    ''' </summary>
    Dim xlkitap As Excel.Workbook
    Dim xlsayfa As Excel.Worksheet

End Class
