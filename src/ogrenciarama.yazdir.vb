Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Input
Imports System.Drawing
Imports Microsoft.Office.Interop
Imports System.Windows.Threading
Partial Public Class ogrenciarama
    Inherits Window

    ''' <summary>
    ''' Collects the student numbers of the chosen institution and class, prepares a fresh copy of
    ''' the Excel template and opens it, then hands off to Timer2_Tick through a DispatcherTimer.
    ''' The list okuldakiogrencinumaralari, the counter c, the step barartisi and the Excel objects
    ''' xluygulama, xlkitap and xlsayfa are class fields, so they must all be set before the timer
    ''' starts.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As RoutedEventArgs)
        ' Only the class is checked here. An empty class box ends the export before the database
        ' or any file is touched.
        If sinifsec.Text = "" Then
            MsgBox("Lütfen okula ait bir sınıf seçiniz.", vbInformation, "UYARI")
            Exit Sub
        End If
        ' The list is a field, so clearing it keeps numbers from an earlier export out of this
        ' one.
        okuldakiogrencinumaralari.Clear()
        ' The combo box index is used as a position in kurumlarliste, so the combo box items must
        ' be in the same order as that list.
        Dim okul As Integer = kurumkodu.SelectedIndex
        Dim sql As String
        ' The whole table is read and filtered in the loop below. The columns are read by
        ' position, so column 0 must hold the institution code, column 1 the class and column 2
        ' the student number.
        sql = "select * from ogrenciler"
        komut = New OleDbCommand(sql, basla.geneldegiskenler.baglanti)
        ' The connection is opened before the Try, and the Finally closes it whether or not
        ' reading throws.
        basla.geneldegiskenler.baglanti.Open()
        Try
            Dim okuyucu As OleDbDataReader = komut.ExecuteReader
            While okuyucu.Read
                ' Both tests are exact string comparisons on the ToString of each value. A row is
                ' kept only when its institution code and its class both match.
                If okuyucu.Item(0).ToString = basla.geneldegiskenler.kurumlarliste(okul).kurumkodu And okuyucu.Item(1).ToString = sinifsec.Text Then
                    okuldakiogrencinumaralari.Add(okuyucu.Item(2).ToString)
                End If
            End While
        Finally
            basla.geneldegiskenler.baglanti.Close()
        End Try
        ' A non-zero count also keeps the division that sets barartisi below from dividing by
        ' zero.
        If okuldakiogrencinumaralari.Count > 0 Then
            Try
                ' The template is copied to myexcel1.xlsx so the export never writes into
                ' ogrencisinavbilgileri1.xlsx. The old copy is deleted first because CopyFile
                ' without overwrite fails on an existing target. An error in these steps stops
                ' the export. Windows accepts the mixed / and \ separators.
                If My.Computer.FileSystem.FileExists(basla.geneldegiskenler.yol & "/veriler\myexcel1.xlsx") Then
                    My.Computer.FileSystem.DeleteFile(basla.geneldegiskenler.yol & "/veriler\myexcel1.xlsx")
                End If

                My.Computer.FileSystem.CopyFile(basla.geneldegiskenler.yol & "/veriler\ogrencisinavbilgileri1.xlsx",
                                        basla.geneldegiskenler.yol & "/veriler\myexcel1.xlsx")
            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Exit Sub
            End Try
            ' The Excel instance is a field and is created only on the first export. Later exports
            ' reuse it.
            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(basla.geneldegiskenler.yol & "/veriler\myexcel1.xlsx")
            ' The sheet is looked up by its name, so the template must contain a sheet called
            ' Sayfa1.
            xlsayfa = xlkitap.Sheets("Sayfa1")

            ' The window is disabled while the timer works through the list, so no other click can
            ' run during the export. Nothing in this method enables it again.
            Me.IsEnabled = False

            ' The position in the list and the progress bar both start again from zero for each
            ' export.
            c = 0
            ProgressBar1.Value = 0
            ' Each processed student adds this step to the bar. For example, 8 students give 100 /
            ' 8 = 12.5 before the value takes the field's type.
            barartisi = 100 / okuldakiogrencinumaralari.Count
            ' A new timer is made on each run, and the handler is attached to that new timer only.
            Timer2 = New DispatcherTimer()
            ' A DispatcherTimer ticks on the UI thread. The short interval lets the window
            ' repaint, and the progress bar move, between ticks.
            Timer2.Interval = TimeSpan.FromSeconds(0.01)
            AddHandler Timer2.Tick, AddressOf Timer2_Tick
            Timer2.Start()
        Else
            MsgBox("Seçilen Sınıfta Kayıtlı Öğrenci Yok")
        End If

    End Sub
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs)
        ' Process.Start opens the PDF with the program Windows has set for that file type.
        Process.Start(basla.geneldegiskenler.yol & "/veriler\yardim.pdf")
    End Sub
    Private Sub yardim_MouseUp(sender As Object, e As MouseButtonEventArgs)
        Process.Start(basla.geneldegiskenler.yol & "/klavuz.pdf")
    End Sub
    ''' <summary>
    ''' Prints one landscape report for the row selected in the grid. The margin and line-spacing
    ''' fields set here are read by dokuman_PrintPage, so they must be set before Print is called.
    ''' </summary>
    Private Sub tekyazdir_Click(sender As Object, e As RoutedEventArgs)
        ' With an empty result table the click does nothing and shows no message.
        If basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count > 0 Then
            ' Of these fields, dokuman_PrintPage reads only solbosluk, ustbosluk and satiraraligi.
            ' sagbosluk and altbosluk are set but never read in that handler.
            solbosluk = 25
            sagbosluk = 50
            ustbosluk = 50
            altbosluk = 50
            satiraraligi = 15
            ' SelectedIndex is -1 when no grid row is selected.
            Dim Secili As Integer = DataGridView1.SelectedIndex
            If Secili < 0 Then
                MsgBox("Lütfen yazdırılacak bir satır seçiniz.", MsgBoxStyle.Information, "UYARI")
                Exit Sub
            End If
            ' Each click makes a new PrintDocument, so the PrintPage handler is attached to this
            ' instance only.
            Dim dokuman As New Printing.PrintDocument
            ' The table lines reach x = 1140. At the print graphics' default unit of 1/100 inch
            ' that is 11.4 inches, which is wider than a portrait page.
            dokuman.DefaultPageSettings.Landscape = True
            AddHandler dokuman.PrintPage, AddressOf dokuman_PrintPage
            Dim yazicidlg As New System.Windows.Forms.PrintDialog
            yazicidlg.Document = dokuman
            If yazicidlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Column 5 is the value printed under ADI SOYADI. Used as the document name, it is
                ' what the print queue shows.
                yazicidlg.Document.DocumentName = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(5).ToString
                ' Print raises PrintPage. The handler never sets HasMorePages, so the whole report
                ' is one page.
                dokuman.Print()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws the student block from the selected view row, then a grid with one line per row of
    ''' veritablosuogrenciarama. The exam rows come from Rows(i) in the table's stored order, not
    ''' from the grid's sorted view. Every x position is an offset from solbosluk, and every y
    ''' position is ustbosluk plus a multiple of satiraraligi.
    ''' </summary>
    Private Sub dokuman_PrintPage(sender As Object, ev As Printing.PrintPageEventArgs)
        ' DefaultView(Secili) takes the row at the grid's selected position, in the grid's sort
        ' order. The print buttons only print once a row is selected.
        Dim Secili As Integer = DataGridView1.SelectedIndex
        ' The table's row count plus the two header rows (5 and 6).
        ' Vertical lines run 15 * satirsay down from row 5. For example, 3 exams give 5 rows,
        ' from y 125 to 200, which is the bottom rule of the last exam row.
        Dim satirsay As Integer = 2 + basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count
        Dim Printfont As New Font("verdana", 14, System.Drawing.FontStyle.Bold)
        ' Every text item on the page is drawn in this 8-point font.
        Dim Printfont2 As New Font("Calibri", 8, System.Drawing.FontStyle.Regular)
        Dim patern As New Pen(Brushes.Black, 1.8)

        ' Labels sit at solbosluk and values 70 units to their right. With the margins set by the
        ' print buttons, the four lines fall at y 50, 65, 80 and 95, and the line at 110 stays
        ' empty.
        ev.Graphics.DrawString("ADI SOYADI: ", Printfont2,
                               Brushes.Black, solbosluk, ustbosluk + satiraraligi * 0)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(5).ToString, Printfont2,
                               Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 0)
        ev.Graphics.DrawString("NUMARASI: ", Printfont2,
                               Brushes.Black, solbosluk, ustbosluk + satiraraligi * 1)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(4).ToString, Printfont2,
                               Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 1)

        ev.Graphics.DrawString("SINIFI: ", Printfont2,
                               Brushes.Black, solbosluk, ustbosluk + satiraraligi * 2)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(6).ToString, Printfont2,
                               Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 2)

        ev.Graphics.DrawString("OKULU: ", Printfont2,
                               Brushes.Black, solbosluk, ustbosluk + satiraraligi * 3)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(3).ToString, Printfont2,
                               Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 3)

        ' Subject titles go on row 5 (y 125.5). Each subject cell is 75 wide, starting at offsets
        ' 305, 380, 455, 530, 605, 680 and 755, and each title is placed 20 units into its cell.
        ev.Graphics.DrawString("TÜRKÇE", Printfont2,
                               Brushes.Black, solbosluk + 305 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("SOSYAL", Printfont2,
                               Brushes.Black, solbosluk + 380 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("DİN K.", Printfont2,
                               Brushes.Black, solbosluk + 455 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("İNGİLİZCE", Printfont2,
                               Brushes.Black, solbosluk + 523 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("MATEMATİK", Printfont2,
                               Brushes.Black, solbosluk + 605 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("FEN B.", Printfont2,
                               Brushes.Black, solbosluk + 667 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("TOPLAM", Printfont2,
                               Brushes.Black, solbosluk + 751 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ' This title spans the ranking block, which runs from offset 890 to 1115.
        ev.Graphics.DrawString("SIRALAMA", Printfont2,
                               Brushes.Black, solbosluk + 890 + 85, ustbosluk + 0.5 + satiraraligi * 5)

        ' Row 6 holds the sub-headers. These three name the first three columns, whose cells run
        ' 0–110, 110–185 and 185–305.
        ev.Graphics.DrawString("SINAV ADI", Printfont2,
                               Brushes.Black, solbosluk + 25, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("TARİH", Printfont2,
                               Brushes.Black, solbosluk + 110 + 20, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("YAYIN", Printfont2,
                               Brushes.Black, solbosluk + 185 + 45, ustbosluk + 1 + satiraraligi * 6)

        ' Seven groups (j = 0 to 6) of D/Y/N sub-headers, one under each subject title and one
        ' under TOPLAM. For example, j = 6 puts them at offsets 760, 780 and 807.
        For j As Integer = 0 To 6 Step 1
            ev.Graphics.DrawString("D", Printfont2,
                               Brushes.Black, solbosluk + 310 + 75 * j, ustbosluk + 1 + satiraraligi * 6)
            ev.Graphics.DrawString("Y", Printfont2,
                               Brushes.Black, solbosluk + 330 + 75 * j, ustbosluk + 1 + satiraraligi * 6)
            ev.Graphics.DrawString("N", Printfont2,
                               Brushes.Black, solbosluk + 357 + 75 * j, ustbosluk + 1 + satiraraligi * 6)
        Next
        ' PUAN labels the 830–890 cell. The next five labels each sit inside one ranking cell,
        ' bounded by offsets 890, 931, 972, 1013, 1064 and 1115.
        ev.Graphics.DrawString("PUAN", Printfont2,
                               Brushes.Black, solbosluk + 830 + 15, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("SINIF", Printfont2,
                               Brushes.Black, solbosluk + 847 + 51, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("OKUL", Printfont2,
                               Brushes.Black, solbosluk + 840 + 97, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("İLÇE", Printfont2,
                               Brushes.Black, solbosluk + 843 + 138, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("İL", Printfont2,
                               Brushes.Black, solbosluk + 829 + 204, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("GENEL", Printfont2,
                               Brushes.Black, solbosluk + 870 + 203, ustbosluk + 1 + satiraraligi * 6)


        'tarama yapılıyor
        ev.Graphics.DrawLine(patern, solbosluk, ustbosluk + satiraraligi * 5, 1140, ustbosluk + satiraraligi * 5)
        ' The horizontal rules end at the absolute x 1140. That meets the right border at
        ' solbosluk + 1115 only while solbosluk is 25.
        ev.Graphics.DrawLine(patern, solbosluk, ustbosluk + satiraraligi * 6, 1140, ustbosluk + satiraraligi * 6)
        ev.Graphics.DrawLine(patern, solbosluk, ustbosluk + satiraraligi * 7, 1140, ustbosluk + satiraraligi * 7)
        ' Row i is drawn at y = ustbosluk + 1 + 15 * (7 + i), so the first data row sits just
        ' under the rule at row 7.
        For i As Integer = 0 To basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count - 1 Step 1

            ' Names longer than 20 characters are cut to 20 so they stay inside the 110-wide first
            ' cell. The date in column 1 is drawn uncut.
            If basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(0).ToString.Length > 20 Then
                ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(0).ToString.Substring(0, 20), Printfont2,
                               Brushes.Black, solbosluk + 2, ustbosluk + 1 + satiraraligi * (7 + i))
            Else
                ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(0).ToString, Printfont2,
                               Brushes.Black, solbosluk + 2, ustbosluk + 1 + satiraraligi * (7 + i))
            End If

            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(1).ToString, Printfont2,
                               Brushes.Black, solbosluk + 112, ustbosluk + 1 + satiraraligi * (7 + i))

            ' The same 20-character cut keeps column 2 inside its 120-wide cell.
            If basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(2).ToString.Length > 20 Then
                ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(2).ToString.Substring(0, 20), Printfont2,
                               Brushes.Black, solbosluk + 187, ustbosluk + 1 + satiraraligi * (7 + i))
            Else
                ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(2).ToString, Printfont2,
                               Brushes.Black, solbosluk + 187, ustbosluk + 1 + satiraraligi * (7 + i))
            End If

            ' Columns 7 to 27 are seven D/Y/N triples, drawn at offsets 307, 327 and 347 plus 75
            ' for each group. For example, columns 25 to 27 land at 757, 777 and 797, under
            ' TOPLAM.
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(7).ToString, Printfont2,
                               Brushes.Black, solbosluk + 307, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(8).ToString, Printfont2,
                               Brushes.Black, solbosluk + 327, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(9).ToString, Printfont2,
                               Brushes.Black, solbosluk + 347, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(10).ToString, Printfont2,
                               Brushes.Black, solbosluk + 382, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(11).ToString, Printfont2,
                               Brushes.Black, solbosluk + 402, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(12).ToString, Printfont2,
                               Brushes.Black, solbosluk + 422, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(13).ToString, Printfont2,
                               Brushes.Black, solbosluk + 457, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(14).ToString, Printfont2,
                               Brushes.Black, solbosluk + 477, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(15).ToString, Printfont2,
                               Brushes.Black, solbosluk + 497, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(16).ToString, Printfont2,
                               Brushes.Black, solbosluk + 532, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(17).ToString, Printfont2,
                               Brushes.Black, solbosluk + 552, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(18).ToString, Printfont2,
                               Brushes.Black, solbosluk + 572, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(19).ToString, Printfont2,
                               Brushes.Black, solbosluk + 607, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(20).ToString, Printfont2,
                               Brushes.Black, solbosluk + 627, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(21).ToString, Printfont2,
                               Brushes.Black, solbosluk + 647, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(22).ToString, Printfont2,
                               Brushes.Black, solbosluk + 682, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(23).ToString, Printfont2,
                               Brushes.Black, solbosluk + 702, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(24).ToString, Printfont2,
                               Brushes.Black, solbosluk + 722, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(25).ToString, Printfont2,
                               Brushes.Black, solbosluk + 757, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(26).ToString, Printfont2,
                               Brushes.Black, solbosluk + 777, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(27).ToString, Printfont2,
                               Brushes.Black, solbosluk + 797, ustbosluk + 1 + satiraraligi * (7 + i))
            ' Column 28 goes in the PUAN cell. Columns 29 to 33 go in the five ranking cells, each
            ' 2 units right of its left border.
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(28).ToString, Printfont2,
                               Brushes.Black, solbosluk + 832, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(29).ToString, Printfont2,
                               Brushes.Black, solbosluk + 892, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(30).ToString, Printfont2,
                               Brushes.Black, solbosluk + 933, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(31).ToString, Printfont2,
                               Brushes.Black, solbosluk + 974, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(32).ToString, Printfont2,
                               Brushes.Black, solbosluk + 1015, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i).Item(33).ToString, Printfont2,
                               Brushes.Black, solbosluk + 1066, ustbosluk + 1 + satiraraligi * (7 + i))
            ' This rule closes row i. After the last row it is the table's bottom edge.
            ev.Graphics.DrawLine(patern, solbosluk, ustbosluk + satiraraligi * (8 + i), 1140, ustbosluk + satiraraligi * (8 + i))
        Next
        'tabloyu çıkarıyor


        ev.Graphics.DrawLine(patern, solbosluk, ustbosluk + satiraraligi * 5, solbosluk, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ' The main column borders run from row 5 down across the headers and all data rows. Their
        ' offsets match the positions of the titles and values drawn above.
        ev.Graphics.DrawLine(patern, solbosluk + 110, ustbosluk + satiraraligi * 5, solbosluk + 110, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 185, ustbosluk + satiraraligi * 5, solbosluk + 185, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 305, ustbosluk + satiraraligi * 5, solbosluk + 305, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 380, ustbosluk + satiraraligi * 5, solbosluk + 380, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 455, ustbosluk + satiraraligi * 5, solbosluk + 455, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 530, ustbosluk + satiraraligi * 5, solbosluk + 530, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 605, ustbosluk + satiraraligi * 5, solbosluk + 605, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 680, ustbosluk + satiraraligi * 5, solbosluk + 680, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 755, ustbosluk + satiraraligi * 5, solbosluk + 755, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 830, ustbosluk + satiraraligi * 5, solbosluk + 830, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(patern, solbosluk + 890, ustbosluk + satiraraligi * 5, solbosluk + 890, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ' This is the table's right edge, at absolute x 1140 when solbosluk is 25.
        ev.Graphics.DrawLine(patern, solbosluk + 1115, ustbosluk + satiraraligi * 5, solbosluk + 1115, ustbosluk + satiraraligi * 5 + 15 * satirsay)

        ' Sub-column dividers start at row 6 so they do not cut through the subject titles.
        ' satirsay - 1 rows brings them to the same bottom: 140 + 15 * 4 = 200 for 3 exams.
        ev.Graphics.DrawLine(patern, solbosluk + 305 + 20, ustbosluk + satiraraligi * 6, solbosluk + 305 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ' Each subject and TOPLAM group is split at +20 and +40 into three sub-cells, for D, Y and
        ' N.
        ev.Graphics.DrawLine(patern, solbosluk + 305 + 40, ustbosluk + satiraraligi * 6, solbosluk + 305 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 380 + 20, ustbosluk + satiraraligi * 6, solbosluk + 380 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 380 + 40, ustbosluk + satiraraligi * 6, solbosluk + 380 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 455 + 20, ustbosluk + satiraraligi * 6, solbosluk + 455 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 455 + 40, ustbosluk + satiraraligi * 6, solbosluk + 455 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 530 + 20, ustbosluk + satiraraligi * 6, solbosluk + 530 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 530 + 40, ustbosluk + satiraraligi * 6, solbosluk + 530 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 605 + 20, ustbosluk + satiraraligi * 6, solbosluk + 605 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 605 + 40, ustbosluk + satiraraligi * 6, solbosluk + 605 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 680 + 20, ustbosluk + satiraraligi * 6, solbosluk + 680 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 680 + 40, ustbosluk + satiraraligi * 6, solbosluk + 680 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 755 + 20, ustbosluk + satiraraligi * 6, solbosluk + 755 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 755 + 40, ustbosluk + satiraraligi * 6, solbosluk + 755 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ' These four dividers split the ranking block into the five cells labelled SINIF to GENEL.
        ev.Graphics.DrawLine(patern, solbosluk + 890 + 41, ustbosluk + satiraraligi * 6, solbosluk + 890 + 41, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 890 + 82, ustbosluk + satiraraligi * 6, solbosluk + 890 + 82, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 890 + 123, ustbosluk + satiraraligi * 6, solbosluk + 890 + 123, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(patern, solbosluk + 890 + 174, ustbosluk + satiraraligi * 6, solbosluk + 890 + 174, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ' The fonts and the pen are made again on every PrintPage call, so they are disposed here
        ' at its end.
        Printfont.Dispose()
        Printfont2.Dispose()
        patern.Dispose()
    End Sub
    ''' <summary>
    ''' Works like tekyazdir_Click, with the same checks, margins, landscape page and document name.
    ''' The only difference is that this button attaches dokuman2_PrintPage to draw the page.
    ''' </summary>
    Private Sub tekyazdirgrafikli_Click(sender As Object, e As RoutedEventArgs)
        If basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count > 0 Then
            solbosluk = 25
            sagbosluk = 50
            ustbosluk = 50
            altbosluk = 50
            satiraraligi = 15
            Dim Secili As Integer = DataGridView1.SelectedIndex
            ' With no grid row selected, this shows the same warning as the plain print button and
            ' does not print.
            If Secili < 0 Then
                MsgBox("Lütfen yazdırılacak bir satır seçiniz.", MsgBoxStyle.Information, "UYARI")
                Exit Sub
            End If
            Dim dokuman As New Printing.PrintDocument
            dokuman.DefaultPageSettings.Landscape = True
            AddHandler dokuman.PrintPage, AddressOf dokuman2_PrintPage
            Dim yazicidlg As New System.Windows.Forms.PrintDialog
            yazicidlg.Document = dokuman
            If yazicidlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                yazicidlg.Document.DocumentName = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(Secili).Item(5).ToString
                dokuman.Print()
            End If
        End If

    End Sub

    '!!!!!!!!!!!!!!!!EXCEL İLE İLGİLİ VABILENLER GELİYOR!!!!!!!!!!!!!!!!!!!!!!!!!
    '!!!!!!!!!!!!!!!!EXCEL İLE İLGİLİ VABILENLER GELİYOR!!!!!!!!!!!!!!!!!!!!!!!!!
    '!!!!!!!!!!!!!!!!EXCEL İLE İLGİLİ VABILENLER GELİYOR!!!!!!!!!!!!!!!!!!!!!!!!!
End Class
