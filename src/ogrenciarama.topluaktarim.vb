' Exports student exam records from the shared depo table to Excel, one worksheet per student who
' has matching rows, for one school, one class of it, or all schools. Each export button builds
' okuldakiogrencinumaralari from the ogrenciler table, copies a template workbook to a working
' file, opens it through Excel interop, disables the window and starts a DispatcherTimer. Each
' tick of Timer2 or Timer3 handles the student at index c: it filters depo rows by the date range
' of the two pickers, writes them to a new copy of Sayfa1, advances the progress bar and
' increments c. When c reaches the list length, the tick hides the template sheet, shows Excel and
' re-enables the window. The selection handler fills the class list, and Button1 saves a screen
' capture.
Imports System.Data.OleDb
Imports System.ComponentModel.PropertyDescriptor
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows
Imports Microsoft.Office.Interop
Imports System.Threading


Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    ''' <summary>
    ''' Exports for the selected school through Timer2, or for every school through Timer3 when the
    ''' all-schools entry is chosen; Timer3 ignores the school code of depo rows.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs)

        If kurumkodu.Text = "" Then

            MsgBox("Kurum adının seçilmesi zorunludur.")
            Exit Sub
        End If

        okuldakiogrencinumaralari.Clear()
        Dim vt As String
        Dim oku As OleDbDataReader
        Dim kodlasorgula As Boolean = False
        Dim secilenkurumkodu As String = ""

        ' No parameter is added on this branch, so the query returns students of every school.
        If kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then

            vt = "select kod,numarasi,sinifi from ogrenciler ORDER BY sinifi DESC, numarasi DESC"
        Else
            Dim secilid As Integer = kurumkodu.SelectedIndex
            kodlasorgula = True
            ' Appending "" turns a Nothing code into an empty string, so the parameter always gets
            ' a value.
            secilenkurumkodu = geneldegiskenler.kurumlarliste(secilid).kurumkodu & ""
            vt = "select kod,numarasi,sinifi from ogrenciler where kod=? ORDER BY sinifi DESC, numarasi DESC"

        End If
        komut = New OleDbCommand(vt, geneldegiskenler.baglanti)
        If kodlasorgula Then
            ' OleDb binds ? placeholders by position, so the name "@kod" is not matched; only the
            ' order in which parameters are added counts.
            komut.Parameters.AddWithValue("@kod", secilenkurumkodu)
        End If
        geneldegiskenler.baglanti.Open()
        oku = komut.ExecuteReader
        Do While oku.Read()

            ' Only numarasi is kept, once, since Timer3_Tick matches depo rows on the number alone.
            ' The ORDER BY sets the order in which students are processed.
            If Not okuldakiogrencinumaralari.Contains(oku(1).ToString()) Then
                okuldakiogrencinumaralari.Add(oku(1).ToString())
            End If
        Loop
        geneldegiskenler.baglanti.Close()

        ' With no students, nothing is opened and the window stays enabled, and no message is
        ' shown.
        If okuldakiogrencinumaralari.Count > 0 Then


            Try
                ' The working copy is deleted and copied again from the template, so each run
                ' starts from an unchanged workbook. CopyFile without overwrite throws if the
                ' target already exists, and a failure here stops the export.
                If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\myexcel.xlsx") = True Then
                    My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\myexcel.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\ogrencisinavbilgileri.xlsx", geneldegiskenler.yol & "/veriler\myexcel.xlsx")

            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Exit Sub
            End Try


            ' The Excel instance is kept in a field and reused by later exports.
            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\myexcel.xlsx")
            ' xlsayfa stays the untouched template; every tick copies it, and the end of the run
            ' hides it.
            xlsayfa = xlkitap.Sheets("Sayfa1")


            ' Keeps the user from starting another export that would reset c and the student list
            ' while a timer is still running.
            Me.IsEnabled = False
            c = 0
            ProgressBar1.Value = 0
            ' Example: 4 students give 25 per tick, so the bar reaches 100 after the fourth
            ' student.
            barartisi = 100 / okuldakiogrencinumaralari.Count


            ' Timer2 reads kurumkodu.SelectedIndex on every tick to filter depo rows by school
            ' code, so that selection must stay unchanged until the run ends.
            If kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then
                Timer3 = New System.Windows.Threading.DispatcherTimer()

                ' One student is handled per 10 ms tick on the UI thread, which lets the progress
                ' bar repaint between students.
                Timer3.Interval = TimeSpan.FromSeconds(0.01)
                AddHandler Timer3.Tick, AddressOf Timer3_Tick
                Timer3.Start()

            Else
                Timer2 = New System.Windows.Threading.DispatcherTimer()

                Timer2.Interval = TimeSpan.FromSeconds(0.01)
                AddHandler Timer2.Tick, AddressOf Timer2_Tick
                Timer2.Start()


            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the classes of the chosen school from siniflar rows whose first column equals its
    ''' code, adding the second column in upper case. For the last entry of the combo box, the list
    ''' is only cleared and kurumlarliste is not indexed.
    ''' </summary>
    Private Sub kurumkodu_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles kurumkodu.SelectionChanged
        Dim secilenokulinindexi = kurumkodu.SelectedIndex
        sinifsec.Items.Clear()
        If Not secilenokulinindexi = kurumkodu.Items.Count - 1 Then
            Dim vt As String
            Dim oku As OleDbDataReader

            ' All classes are read, and the filtering by school is done in the loop, not in SQL.
            vt = "select * from siniflar"
            komut = New OleDbCommand(vt, geneldegiskenler.baglanti)
            geneldegiskenler.baglanti.Open()
            oku = komut.ExecuteReader
            Do While oku.Read()
                If oku(0).ToString = geneldegiskenler.kurumlarliste(secilenokulinindexi).kurumkodu Then
                    sinifsec.Items.Add(oku(1).ToString().ToUpper())
                End If
            Loop
            geneldegiskenler.baglanti.Close()
        End If

    End Sub



#Region "butonlar"
    ''' <summary>
    ''' Exports every student of one school to a second template and working file (the names ending
    ''' in 1). Rows match when their first column equals the school code, and the third column is
    ''' taken as the student number. No ORDER BY or duplicate check is applied.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs)

        ' This export covers one school, so the all-schools entry is refused like an empty choice.
        If kurumkodu.Text = "" Or kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then

            MsgBox("Kurum kodunun seçilmesi zorunludur.")
            Exit Sub
        End If
        Dim secilenokulinindexi As Integer = kurumkodu.SelectedIndex
        okuldakiogrencinumaralari.Clear()
        Dim vt As String
        Dim oku As OleDbDataReader

        vt = "select * from ogrenciler"
        komut = New OleDbCommand(vt, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        oku = komut.ExecuteReader
        Do While oku.Read()
            If oku(0).ToString = geneldegiskenler.kurumlarliste(secilenokulinindexi).kurumkodu Then
                okuldakiogrencinumaralari.Add(oku(2).ToString())
            End If
        Loop
        geneldegiskenler.baglanti.Close()

        If okuldakiogrencinumaralari.Count > 0 Then
            Try
                If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\myexcel1.xlsx") = True Then
                    My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\myexcel1.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\ogrencisinavbilgileri1.xlsx", geneldegiskenler.yol & "/veriler\myexcel1.xlsx")

            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Exit Sub
            End Try
            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\myexcel1.xlsx")
            xlsayfa = xlkitap.Sheets("Sayfa1")

            Me.IsEnabled = False
            c = 0
            ProgressBar1.Value = 0
            barartisi = 100 / okuldakiogrencinumaralari.Count

            Timer2 = New System.Windows.Threading.DispatcherTimer()
            Timer2.Interval = TimeSpan.FromSeconds(0.01)
            AddHandler Timer2.Tick, AddressOf Timer2_Tick
            Timer2.Start()
        End If
    End Sub

    ''' <summary>
    ''' Captures the primary screen from 65 px below its top, 2 px narrower and 107 px shorter than
    ''' the screen; for example, 1920x1080 gives a 1918x973 image. The image is saved as Form1.jpg,
    ''' replacing any earlier file, and then passed to Process.Start.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim alan As Rectangle
        alan = Windows.Forms.Screen.PrimaryScreen.Bounds
        Dim boyut As New System.Drawing.Size
        boyut.Width = alan.Width - 2
        boyut.Height = alan.Height - 107

        Dim resim As New System.Drawing.Bitmap(alan.Width - 2, alan.Height - 107, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim screenGraph As Graphics = Graphics.FromImage(resim)
        ' Copies from source point (0,65) to the bitmap's origin (0,0), so the top 65 screen rows
        ' are skipped.
        screenGraph.CopyFromScreen(0, 65, 0, 0, boyut, CopyPixelOperation.SourceCopy)

        resim.Save(geneldegiskenler.yol & "/Form1.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        screenGraph.Dispose()
        resim.Dispose()
        Process.Start(geneldegiskenler.yol & "/Form1.jpg")

    End Sub

    ''' <summary>
    ''' Exports the students of the chosen class in the chosen school. Rows match on the first
    ''' column (school code) and the second column (class text). The items in sinifsec are
    ''' upper-cased, so under the default binary string comparison, stored class values must be
    ''' upper case to match.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As RoutedEventArgs)

        If sinifsec.Text = "" Then

            MsgBox("Lütfen okula ait bir sınıf seçiniz.", MsgBoxStyle.Information, "UYARI")
            Exit Sub
        End If

        Dim secilenokulinindexi As Integer = kurumkodu.SelectedIndex

        okuldakiogrencinumaralari.Clear()
        Dim vt As String
        Dim oku As OleDbDataReader

        vt = "select * from ogrenciler"
        komut = New OleDbCommand(vt, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        oku = komut.ExecuteReader
        Do While oku.Read()
            If oku(0).ToString = geneldegiskenler.kurumlarliste(secilenokulinindexi).kurumkodu And oku(1).ToString = sinifsec.Text Then
                okuldakiogrencinumaralari.Add(oku(2).ToString())
            End If
        Loop
        geneldegiskenler.baglanti.Close()

        If okuldakiogrencinumaralari.Count > 0 Then

            Try
                If My.Computer.FileSystem.FileExists(geneldegiskenler.yol & "/veriler\myexcel.xlsx") = True Then
                    My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\myexcel.xlsx")
                End If
                My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\ogrencisinavbilgileri.xlsx", geneldegiskenler.yol & "/veriler\myexcel.xlsx")

            Catch ex As Exception
                MsgBox("EXCEL DOSYASI AÇIKSA KAPATIP TEKRAR DENEYİNİZ." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                Exit Sub
            End Try


            If xluygulama Is Nothing Then
                xluygulama = New Excel.Application
            End If
            xlkitap = xluygulama.Workbooks.Open(geneldegiskenler.yol & "/veriler\myexcel.xlsx")
            xlsayfa = xlkitap.Sheets("Sayfa1")

            Me.IsEnabled = False
            c = 0
            ProgressBar1.Value = 0
            barartisi = 100 / okuldakiogrencinumaralari.Count

            Timer2 = New System.Windows.Threading.DispatcherTimer()
            Timer2.Interval = TimeSpan.FromSeconds(0.01)
            AddHandler Timer2.Tick, AddressOf Timer2_Tick
            Timer2.Start()
        Else
            ' This is the only export path that reports an empty result to the user.
            MsgBox("Seçilen Sınıfta Kayıtlı Öğrenci Yok")
        End If
    End Sub


#End Region

#Region "timer"
    ''' <summary>
    ''' Handles the student at index c for the single-school and single-class exports, keeping only
    ''' depo rows whose school code matches the current selection.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As System.EventArgs)
        Dim secilenokulinindexi As Integer = kurumkodu.SelectedIndex

        ' The end check runs before any work, so the tick after the last student closes the run
        ' instead of indexing past the list.
        If c = okuldakiogrencinumaralari.Count Then
            ' Hides the template so that only the filled copies remain visible. The workbook is
            ' left open and unsaved for the user.
            xlsayfa.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
            xluygulama.Visible = True
            Timer2.Stop()
            ProgressBar1.Value = 0
            c = 0
            Me.IsEnabled = True
            Exit Sub

        End If


        Dim veriler As New List(Of satir)
        Dim satir1 As satir
        Dim baslang As Date
        Dim bitis As Date
        ' zaman orders the two picker values, so either picker may hold the earlier date; the Text
        ' values are then converted to Date by implicit conversion.
        If zaman(DateTimePicker1.Text) <= zaman(DateTimePicker2.Text) Then

            baslang = DateTimePicker1.Text
            bitis = DateTimePicker2.Text


        Else
            baslang = DateTimePicker2.Text
            bitis = DateTimePicker1.Text

        End If
        Dim i, j, k, l As Integer


        For i = 0 To geneldegiskenler.depo.Rows.Count - 1
            ' Column 1 of depo must fall within the range, with both ends included.
            If geneldegiskenler.depo.Rows(i)(1) >= baslang And geneldegiskenler.depo.Rows(i)(1) <= bitis Then


                ' The whole depo table is scanned once per student, so the cost grows with rows ×
                ' students.
                If geneldegiskenler.kurumlarliste(secilenokulinindexi).kurumkodu = geneldegiskenler.depo.Rows(i)(3).ToString And okuldakiogrencinumaralari(c) = geneldegiskenler.depo.Rows(i)(4).ToString Then

                    satir1 = New satir

                    ' Copies 34 fields. Fields 9, 12, …, 27 are cut to 5 characters (for example,
                    ' "abcdefg" becomes "ABCDE"), field 28 is cut to 7, field 1 keeps its original
                    ' value, and all other fields are upper-cased.
                    For j = 0 To 33

                        'comobobox olan şeyler büyük harf olmak zorunda
                        If j = 9 Or j = 12 Or j = 15 Or j = 18 Or j = 21 Or j = 24 Or j = 27 Then

                            If geneldegiskenler.depo.Rows(i)(j).ToString.Length > 5 Then
                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.Substring(0, 5).ToUpper

                            Else

                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                            End If

                        ElseIf j = 28 Then
                            If geneldegiskenler.depo.Rows(i)(j).ToString.Length > 7 Then
                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.Substring(0, 7).ToUpper

                            Else

                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                            End If

                        ElseIf j = 1 Then

                            ' Field 1 is the one compared against the date range; it is stored
                            ' without ToString or upper-casing.
                            satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j)

                        Else
                            satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                        End If

                    Next
                    veriler.Add(satir1)


                End If

            End If
        Next

        'yazdırmayı burada yapacağız
        If veriler.Count > 0 Then
            ' Passing only the After argument puts the copy directly after Sayfa1. While Sayfa1 is
            ' the first sheet, Worksheets(2) is always the newest copy, and earlier copies shift
            ' right, so tabs end up in reverse processing order.
            xlsayfa.Copy(, xlkitap.Sheets("Sayfa1"))
            ' The sheet is named from the first record's fields 3 and 4; for example, code "A1"
            ' and number "57" give "A1(57)".
            xluygulama.ActiveWorkbook.Worksheets(2).Name = veriler(0).veri(3) & "(" & veriler(0).veri(4) & ")"
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(2, 2) = veriler(0).veri(5)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(3, 2) = veriler(0).veri(4)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(4, 2) = veriler(0).veri(6)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(5, 2) = veriler(0).veri(3)
            ' C5 gets the name of the school whose code equals field 3. If no school matches, the
            ' template's content stays; if several match, the last one wins.
            For k = 0 To geneldegiskenler.kurumlarliste.Count - 1

                If veriler(0).veri(3) = geneldegiskenler.kurumlarliste(k).kurumkodu Then

                    xluygulama.ActiveWorkbook.Worksheets(2).Cells(5, 3) = geneldegiskenler.kurumlarliste(k).kurumadi


                End If


            Next


            ' Record l goes to row 9+l: fields 0–2 go to columns 1–3, and fields 7–33 go to
            ' columns 4–30 through k-3. Fields 3–6 appear only in the header. Example: for l=2,
            ' field 9 lands in row 11, column 6.
            For l = 0 To veriler.Count - 1
                For k = 0 To 2

                    If veriler(l).veri(k) = "" Then

                        ' An empty field is written as the number 0, not left blank.
                        xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = 0


                    Else
                        Try
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = veriler(l).veri(k)


                        Catch ex As Exception
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = ""

                        End Try


                    End If

                Next

                For k = 7 To 33

                    If veriler(l).veri(k) = "" Then

                        xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = 0


                    Else
                        Try
                            ' Fields 7–33 are written as numbers parsed with the current culture;
                            ' text that fails to parse leaves the cell empty.
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = Convert.ToDouble(veriler(l).veri(k))

                        Catch ex As Exception
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = ""

                        End Try


                    End If


                Next


            Next

        End If

        ' Adds the step only while the total stays at or below 100, the bar's upper limit.
        If ProgressBar1.Value + barartisi <= 100 Then
            ProgressBar1.Value += barartisi
        End If

        ' c advances even when no row matched, so a student without records gets no sheet but
        ' still counts toward the progress.
        c += 1

    End Sub


    ''' <summary>
    ''' Same steps as Timer2_Tick, but rows are matched on student number alone, and the copied
    ''' sheet is not renamed. Rows from several schools that share a number therefore land on one
    ''' sheet, and its C5 shows the school of the first record.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As System.EventArgs)


        If c = okuldakiogrencinumaralari.Count Then
            xlsayfa.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
            xluygulama.Visible = True
            Timer3.Stop()
            ProgressBar1.Value = 0
            c = 0
            Me.IsEnabled = True
            Exit Sub

        End If


        Dim veriler As New List(Of satir)
        Dim satir1 As satir
        Dim baslang As Date
        Dim bitis As Date
        If zaman(DateTimePicker1.Text) <= zaman(DateTimePicker2.Text) Then

            baslang = DateTimePicker1.Text
            bitis = DateTimePicker2.Text


        Else
            baslang = DateTimePicker2.Text
            bitis = DateTimePicker1.Text

        End If
        Dim i, j, k, l As Integer


        For i = 0 To geneldegiskenler.depo.Rows.Count - 1
            If geneldegiskenler.depo.Rows(i)(1) >= baslang And geneldegiskenler.depo.Rows(i)(1) <= bitis Then


                If okuldakiogrencinumaralari(c) = geneldegiskenler.depo.Rows(i)(4).ToString Then

                    satir1 = New satir

                    For j = 0 To 33

                        'comobobox olan şeyler büyük harf olmak zorunda
                        If j = 9 Or j = 12 Or j = 15 Or j = 18 Or j = 21 Or j = 24 Or j = 27 Then

                            If geneldegiskenler.depo.Rows(i)(j).ToString.Length > 5 Then
                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.Substring(0, 5).ToUpper

                            Else

                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                            End If

                        ElseIf j = 28 Then
                            If geneldegiskenler.depo.Rows(i)(j).ToString.Length > 7 Then
                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.Substring(0, 7).ToUpper

                            Else

                                satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                            End If

                        ElseIf j = 1 Then

                            satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j)

                        Else
                            satir1.veri(j) = geneldegiskenler.depo.Rows(i)(j).ToString.ToUpper

                        End If

                    Next
                    veriler.Add(satir1)


                End If

            End If
        Next

        'yazdırmayı burada yapacağız
        If veriler.Count > 0 Then
            ' With no rename, the copy keeps the name Excel gives a copied sheet.
            xlsayfa.Copy(, xlkitap.Sheets("Sayfa1"))

            xluygulama.ActiveWorkbook.Worksheets(2).Cells(2, 2) = veriler(0).veri(5)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(3, 2) = veriler(0).veri(4)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(4, 2) = veriler(0).veri(6)
            xluygulama.ActiveWorkbook.Worksheets(2).Cells(5, 2) = veriler(0).veri(3)
            For k = 0 To geneldegiskenler.kurumlarliste.Count - 1

                If veriler(0).veri(3) = geneldegiskenler.kurumlarliste(k).kurumkodu Then

                    xluygulama.ActiveWorkbook.Worksheets(2).Cells(5, 3) = geneldegiskenler.kurumlarliste(k).kurumadi


                End If


            Next


            For l = 0 To veriler.Count - 1
                For k = 0 To 2

                    If veriler(l).veri(k) = "" Then

                        xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = 0


                    Else
                        Try
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = veriler(l).veri(k)


                        Catch ex As Exception
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k + 1) = ""

                        End Try


                    End If

                Next

                For k = 7 To 33

                    If veriler(l).veri(k) = "" Then

                        xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = 0


                    Else
                        Try
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = Convert.ToDouble(veriler(l).veri(k))

                        Catch ex As Exception
                            xluygulama.ActiveWorkbook.Worksheets(2).Cells(9 + l, k - 3) = ""

                        End Try


                    End If


                Next


            Next

        End If

        If ProgressBar1.Value + barartisi <= 100 Then
            ProgressBar1.Value += barartisi
        End If

        ' Advancing c here moves the next tick to the next student number.
        c += 1

    End Sub
#End Region

End Class
