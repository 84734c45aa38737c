' Searches the depo table for one student's exam records and draws them as bar charts. The single
' method ara() reads every row through the shared connection basla.geneldegiskenler.baglanti. It
' keeps the rows that fall inside the picked date range, belong to the selected institution and
' match the entered student number or name. It then sorts those rows by column 1 and copies them
' into the shared table veritablosuogrenciarama. The chart code then reads back from that table to
' build a total-score chart and six subject charts, and fills the average labels. The table must
' be filled before the charts are drawn, because every bar and label is built from it.
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    ''' <summary>
    ''' When both boxes are filled, the number branch is taken and the name is ignored, because the
    ''' branch only tests whether ogrencino is empty.
    ''' </summary>
    Private Sub ara()
        If ogrenciadi.Text = "" And ogrencino.Text = "" Then
            MsgBox("Öğrenci numarası veya Öğrencinin Adı Soyadı bilgilerinden en az birinin girilmesi zorunludur.")
        Else
            ' This index goes straight into kurumlarliste in both branches, so an institution must
            ' be selected before a search.
            Dim kurumindisi As Integer = kurumkodu.SelectedIndex
            Dim zorunluliste As New List(Of satir)
            Dim yedek As New satir
            Dim ilktarih, sontarih As Date
            ' Puts the two picker dates in order, so ilktarih is never later than sontarih
            ' whichever picker holds the earlier date. For example, if picker 1 holds a later date
            ' than picker 2, their values are swapped into the range.
            If zaman(DateTimePicker1.Text) <= zaman(DateTimePicker2.Text) Then
                ilktarih = CDate(DateTimePicker1.Text)
                sontarih = CDate(DateTimePicker2.Text)
            Else
                ilktarih = CDate(DateTimePicker2.Text)
                sontarih = CDate(DateTimePicker1.Text)
            End If

            ' The average labels are cleared first and only refilled when results exist, so a
            ' search with no hits leaves them blank.
            turkceort.Content = ""
            sosort.Content = ""
            dinort.Content = ""
            ingort.Content = ""
            matort.Content = ""
            fenort.Content = ""
            genelort.Content = ""
            ortalamapuan.Content = ""

            If ogrencino.Text = "" Then
                ' The whole table is read, and all filtering by date, institution and student
                ' happens row by row in the loop below.
                Dim veri As String = "select * from depo"
                komut = New OleDbCommand(veri, basla.geneldegiskenler.baglanti)
                basla.geneldegiskenler.baglanti.Open()
                Try
                    Dim oku As OleDbDataReader = komut.ExecuteReader()
                    While oku.Read()
                        ' The date range is inclusive at both ends and is tested against column 1
                        ' of each row.
                        If zaman(CStr(oku(1))) >= ilktarih And zaman(CStr(oku(1))) <= sontarih Then
                            ' This length guard is needed because Substring(0, n) throws when the
                            ' stored name is shorter than the typed text. For example, typing
                            ' "AHM" against a stored "AL" would throw without it.
                            If ogrenciadi.Text.Length <= oku(5).ToString.Length Then
                                ' Matches a prefix: the upper-cased input must equal the start of
                                ' column 5 as stored. For example, "ahm" matches "AHMET ..." but
                                ' not a stored lower-case name, since column 5 is not upper-cased
                                ' here.
                                If basla.geneldegiskenler.kurumlarliste(kurumindisi).kurumkodu = oku(3).ToString And ogrenciadi.Text.ToUpper = oku(5).ToString.Substring(0, ogrenciadi.Text.Length) Then
                                    Dim zorunlusonuc As New satir
                                    ' Copies all 34 columns in upper case. Columns 9, 12, 15, 18,
                                    ' 21, 24 and 27 are cut to 5 characters, and column 28 is cut
                                    ' to 7. For example, "12,3456" becomes "12,34" and "412,34567"
                                    ' becomes "412,345".
                                    For sayi As Integer = 0 To 33
                                        If sayi = 9 Or sayi = 12 Or sayi = 15 Or sayi = 18 Or sayi = 21 Or sayi = 24 Or sayi = 27 Then
                                            If oku(sayi).ToString.Length > 5 Then
                                                zorunlusonuc.veri(sayi) = oku(sayi).ToString.Substring(0, 5).ToUpper
                                            Else
                                                zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                            End If
                                        Else
                                            If sayi = 28 Then
                                                If oku(sayi).ToString.Length > 7 Then
                                                    zorunlusonuc.veri(sayi) = oku(sayi).ToString.Substring(0, 7).ToUpper
                                                Else
                                                    zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                                End If
                                            Else
                                                zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                            End If
                                        End If
                                    Next
                                    ' Each matching row becomes its own satir, so the list holds
                                    ' independent copies of the reader values.
                                    zorunluliste.Add(zorunlusonuc)
                                End If
                            End If
                        End If
                    End While
                Finally
                    ' Closes the shared connection, even when reading fails, so that the next
                    ' search can Open it again.
                    basla.geneldegiskenler.baglanti.Close()
                End Try
            Else
                Dim veri As String = "select * from depo"
                komut = New OleDbCommand(veri, basla.geneldegiskenler.baglanti)
                basla.geneldegiskenler.baglanti.Open()
                Try
                    Dim oku As OleDbDataReader = komut.ExecuteReader()
                    While oku.Read()
                        If zaman(CStr(oku(1))) >= ilktarih And zaman(CStr(oku(1))) <= sontarih Then
                            ' Needs an exact match on column 4 within the selected institution.
                            ' The input is upper-cased but column 4 is not, so a stored number
                            ' with lower-case letters never matches.
                            If basla.geneldegiskenler.kurumlarliste(kurumindisi).kurumkodu = oku(3).ToString And ogrencino.Text.ToUpper = oku(4).ToString Then
                                Dim zorunlusonuc As New satir
                                ' Uses the same column copying and truncation as the name branch,
                                ' so both branches produce the same row layout.
                                For sayi As Integer = 0 To 33
                                    If sayi = 9 Or sayi = 12 Or sayi = 15 Or sayi = 18 Or sayi = 21 Or sayi = 24 Or sayi = 27 Then
                                        If oku(sayi).ToString.Length > 5 Then
                                            zorunlusonuc.veri(sayi) = oku(sayi).ToString.Substring(0, 5).ToUpper
                                        Else
                                            zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                        End If
                                    Else
                                        If sayi = 28 Then
                                            If oku(sayi).ToString.Length > 7 Then
                                                zorunlusonuc.veri(sayi) = oku(sayi).ToString.Substring(0, 7).ToUpper
                                            Else
                                                zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                            End If
                                        Else
                                            zorunlusonuc.veri(sayi) = oku(sayi).ToString.ToUpper
                                        End If
                                    End If
                                Next
                                zorunluliste.Add(zorunlusonuc)
                            End If
                        End If
                    End While
                Finally
                    basla.geneldegiskenler.baglanti.Close()
                End Try
            End If

            ' Sorts in place in ascending order of zaman applied to column 1. Each position sayaci
            ' is swapped with any later row that compares smaller, so after each outer pass the
            ' smallest remaining row sits at sayaci. For example, rows ordered 3, 1, 2 become 1,
            ' 3, 2 and then 1, 2, 3.
            If zorunluliste.Count > 1 Then
                For sayaci As Integer = 0 To zorunluliste.Count - 2
                    For sayac As Integer = sayaci + 1 To zorunluliste.Count - 1
                        If zaman(zorunluliste(sayac).veri(1)) < zaman(zorunluliste(sayaci).veri(1)) Then
                            yedek = zorunluliste(sayaci)
                            zorunluliste(sayaci) = zorunluliste(sayac)
                            zorunluliste(sayac) = yedek
                        End If
                    Next
                Next
            End If

            If zorunluliste.Count > 0 Then
                ' Previous results are cleared only when the new search found rows, so an empty
                ' search leaves the old table, charts and panels in place.
                basla.geneldegiskenler.veritablosuogrenciarama.Rows.Clear()
                For sat As Integer = 0 To zorunluliste.Count - 1
                    ' Each row is added empty and then filled by position. This works because the
                    ' table was just cleared, so the new row's index equals sat.
                    basla.geneldegiskenler.veritablosuogrenciarama.Rows.Add()
                    For sutun As Integer = 0 To 33
                        basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(sutun) = zorunluliste(sat).veri(sutun)
                    Next
                Next

                ' Widths are reset to the base of 72 before being grown below. Without this,
                ' repeated searches would keep adding to widths from the previous search.
                cizgi1.Width = 72
                cizgi2.Width = 72
                cizgi3.Width = 72
                cizgi4.Width = 72
                cizgi5.Width = 72
                cizgi6.Width = 72
                cizgi7.Width = 72
                cizgi8.Width = 72
                cizgi9.Width = 72
                cizgi10.Width = 72
                xekseni.Width = 72
                ' Removes the bars and labels from the previous search before new ones are added.
                sutunpanel1.Children.Clear()

                turkcecizgi1.Width = 72
                turkcecizgi2.Width = 72
                turkcecizgi3.Width = 72
                turkcecizgi4.Width = 72
                turkcexekseni.Width = 72
                turkcesutunpanel1.Children.Clear()

                soscizgi1.Width = 72
                soscizgi2.Width = 72
                soscizgi3.Width = 72
                soscizgi4.Width = 72
                sosxekseni.Width = 72
                sossutunpanel1.Children.Clear()

                dincizgi1.Width = 72
                dincizgi2.Width = 72
                dincizgi3.Width = 72
                dincizgi4.Width = 72
                dinxekseni.Width = 72
                dinsutunpanel1.Children.Clear()

                ingcizgi1.Width = 72
                ingcizgi2.Width = 72
                ingcizgi3.Width = 72
                ingcizgi4.Width = 72
                ingxekseni.Width = 72
                ingsutunpanel1.Children.Clear()

                matcizgi1.Width = 72
                matcizgi2.Width = 72
                matcizgi3.Width = 72
                matcizgi4.Width = 72
                matxekseni.Width = 72
                matsutunpanel1.Children.Clear()

                fencizgi1.Width = 72
                fencizgi2.Width = 72
                fencizgi3.Width = 72
                fencizgi4.Width = 72
                fenxekseni.Width = 72
                fensutunpanel1.Children.Clear()

                If zorunluliste.Count > 1 Then
                    ' Widths grow by 45 for each result after the first, matching the 45-pixel bar
                    ' spacing in SetLeft. For example, 4 results give 72 + 3 × 45 = 207.
                    xekseni.Width += (zorunluliste.Count - 1) * 45
                    cizgi1.Width += (zorunluliste.Count - 1) * 45
                    cizgi2.Width += (zorunluliste.Count - 1) * 45
                    cizgi3.Width += (zorunluliste.Count - 1) * 45
                    cizgi4.Width += (zorunluliste.Count - 1) * 45
                    cizgi5.Width += (zorunluliste.Count - 1) * 45
                    cizgi6.Width += (zorunluliste.Count - 1) * 45
                    cizgi7.Width += (zorunluliste.Count - 1) * 45
                    cizgi8.Width += (zorunluliste.Count - 1) * 45
                    cizgi9.Width += (zorunluliste.Count - 1) * 45
                    cizgi10.Width += (zorunluliste.Count - 1) * 45

                    turkcexekseni.Width += (zorunluliste.Count - 1) * 45
                    turkcecizgi1.Width += (zorunluliste.Count - 1) * 45
                    turkcecizgi2.Width += (zorunluliste.Count - 1) * 45
                    turkcecizgi3.Width += (zorunluliste.Count - 1) * 45
                    turkcecizgi4.Width += (zorunluliste.Count - 1) * 45

                    sosxekseni.Width += (zorunluliste.Count - 1) * 45
                    soscizgi1.Width += (zorunluliste.Count - 1) * 45
                    soscizgi2.Width += (zorunluliste.Count - 1) * 45
                    soscizgi3.Width += (zorunluliste.Count - 1) * 45
                    soscizgi4.Width += (zorunluliste.Count - 1) * 45

                    dinxekseni.Width += (zorunluliste.Count - 1) * 45
                    dincizgi1.Width += (zorunluliste.Count - 1) * 45
                    dincizgi2.Width += (zorunluliste.Count - 1) * 45
                    dincizgi3.Width += (zorunluliste.Count - 1) * 45
                    dincizgi4.Width += (zorunluliste.Count - 1) * 45

                    ingxekseni.Width += (zorunluliste.Count - 1) * 45
                    ingcizgi1.Width += (zorunluliste.Count - 1) * 45
                    ingcizgi2.Width += (zorunluliste.Count - 1) * 45
                    ingcizgi3.Width += (zorunluliste.Count - 1) * 45
                    ingcizgi4.Width += (zorunluliste.Count - 1) * 45

                    matxekseni.Width += (zorunluliste.Count - 1) * 45
                    matcizgi1.Width += (zorunluliste.Count - 1) * 45
                    matcizgi2.Width += (zorunluliste.Count - 1) * 45
                    matcizgi3.Width += (zorunluliste.Count - 1) * 45
                    matcizgi4.Width += (zorunluliste.Count - 1) * 45

                    fenxekseni.Width += (zorunluliste.Count - 1) * 45
                    fencizgi1.Width += (zorunluliste.Count - 1) * 45
                    fencizgi2.Width += (zorunluliste.Count - 1) * 45
                    fencizgi3.Width += (zorunluliste.Count - 1) * 45
                    fencizgi4.Width += (zorunluliste.Count - 1) * 45
                End If

                For sat As Integer = 0 To zorunluliste.Count - 1
                    Dim puanicinrenk As New System.Windows.Shapes.Rectangle
                    puanicinrenk.Width = 30
                    ' A score is accepted only if every character is a digit, a comma or a dot. A
                    ' single other character marks the whole score as bad.
                    Dim rakamlar As String = "0123456789,."
                    Dim rakamdeger As Double
                    Dim tekparcaninkontrolu As Boolean = True
                    If basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString.Length > 0 Then
                        For sayi As Integer = 0 To basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString.Length - 1
                            Dim rakamkontrolu As Boolean = False
                            For sayibir As Integer = 0 To rakamlar.Length - 1
                                If basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString.Substring(sayi, 1) = rakamlar.Substring(sayibir, 1) Then
                                    rakamkontrolu = True
                                    Exit For
                                End If
                            Next
                            If rakamkontrolu = False Then
                                tekparcaninkontrolu = False
                                Exit For
                            End If
                        Next
                        If tekparcaninkontrolu = True Then
                            ' Bar height is score / 25 × 9, which is 0.36 pixels per point. For
                            ' example, a score of 400 gives a height of 144.
                            rakamdeger = CInt(basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString) / 25 * 9
                            ' Sets the colour band: 400 and above is dark green, 300 up to 400 is
                            ' orange, and anything lower is red.
                            If CInt(basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString) >= 400 Then
                                puanicinrenk.Fill = Brushes.DarkGreen
                            Else
                                If CInt(basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString) >= 300 Then
                                    puanicinrenk.Fill = Brushes.Orange
                                Else
                                    puanicinrenk.Fill = Brushes.Red
                                End If
                            End If
                        Else
                            ' The message shows a 1-based row number. The bad row still gets a
                            ' white bar of zero height, so the chart keeps its spacing.
                            MsgBox(CStr(sat + 1) & ". satırdaki öğrencinin puan bilgisinde hata var.")
                            rakamdeger = 0
                            puanicinrenk.Fill = Brushes.White
                        End If
                    Else
                        ' An empty score gets a white bar of zero height with no message.
                        rakamdeger = 0
                        puanicinrenk.Fill = Brushes.White
                    End If
                    puanicinrenk.Height = rakamdeger
                    ' The top is set to 189 minus the height, so every bar's bottom sits on the
                    ' same baseline at 189. A 400 score therefore starts at 45.
                    Canvas.SetTop(puanicinrenk, 189 - rakamdeger)
                    ' Bars are 45 pixels apart starting at 46. With a bar width of 30, this leaves
                    ' a 15-pixel gap between bars.
                    Canvas.SetLeft(puanicinrenk, 46 + 45 * sat)
                    sutunpanel1.Children.Add(puanicinrenk)

                    Dim tarihlabeli As New Label
                    tarihlabeli.Padding = New Thickness(0)
                    tarihlabeli.Width = 68
                    tarihlabeli.Height = 30
                    ' The label under each bar is turned 90 degrees and placed just below the
                    ' baseline at 192, showing column 0 of the row.
                    tarihlabeli.RenderTransform = New RotateTransform(90, 0.49, 0.464)
                    Canvas.SetTop(tarihlabeli, 192)
                    Canvas.SetLeft(tarihlabeli, 73 + 45 * sat)
                    Dim etiket As New TextBlock
                    etiket.Text = basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(0).ToString
                    etiket.FontSize = 10
                    etiket.TextWrapping = TextWrapping.Wrap
                    tarihlabeli.Content = etiket
                    sutunpanel1.Children.Add(tarihlabeli)

                    Dim puanlabeli As New Label
                    puanlabeli.Padding = New Thickness(0)
                    ' The score text is placed 14 pixels above the bar top (175 instead of 189),
                    ' so it moves up with the bar.
                    Canvas.SetTop(puanlabeli, 175 - rakamdeger)
                    Canvas.SetLeft(puanlabeli, 41 + 45 * sat)
                    puanlabeli.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(sat)(28).ToString
                    puanlabeli.Width = 40
                    puanlabeli.Height = 11
                    puanlabeli.HorizontalContentAlignment = HorizontalAlignment.Center
                    puanlabeli.FontSize = 10
                    sutunpanel1.Children.Add(puanlabeli)

                    ' Each subject chart gets a bar, a caption and a score label for this row from
                    ' the helper methods. The second argument is the subject's column (9, 12, 15,
                    ' 18, 21 or 24), the same columns that were cut to 5 characters.
                    turkcesutunpanel1.Children.Add(grafiksutunu(sat, 9))
                    turkcesutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    turkcesutunpanel1.Children.Add(grafikpuanyazilari(sat, 9))

                    sossutunpanel1.Children.Add(grafiksutunu(sat, 12))
                    sossutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    sossutunpanel1.Children.Add(grafikpuanyazilari(sat, 12))

                    dinsutunpanel1.Children.Add(grafiksutunu(sat, 15))
                    dinsutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    dinsutunpanel1.Children.Add(grafikpuanyazilari(sat, 15))

                    ingsutunpanel1.Children.Add(grafiksutunu(sat, 18))
                    ingsutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    ingsutunpanel1.Children.Add(grafikpuanyazilari(sat, 18))

                    matsutunpanel1.Children.Add(grafiksutunu(sat, 21))
                    matsutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    matsutunpanel1.Children.Add(grafikpuanyazilari(sat, 21))

                    fensutunpanel1.Children.Add(grafiksutunu(sat, 24))
                    fensutunpanel1.Children.Add(grafikbaslikyazilari(sat))
                    fensutunpanel1.Children.Add(grafikpuanyazilari(sat, 24))
                Next

                ' The second argument to ortalamaver equals the truncation length used when
                ' copying that column: 5 for the subject columns and column 27, and 7 for column
                ' 28.
                turkceort.Content = ortalamaver(9, 5)
                sosort.Content = ortalamaver(12, 5)
                dinort.Content = ortalamaver(15, 5)
                ingort.Content = ortalamaver(18, 5)
                matort.Content = ortalamaver(21, 5)
                fenort.Content = ortalamaver(24, 5)
                genelort.Content = ortalamaver(27, 5)
                ortalamapuan.Content = ortalamaver(28, 7)

                ' Each title takes the student name from column 5 of the first row after sorting.
                turkcegrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ TÜRKÇE DERSİ NETLERİ"
                sosgrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ SOSYAL BİLGİLER DERSİ NETLERİ"
                dingrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ DİN KÜLTÜRÜ VE AHLAK BİLGİSİ DERSİ NETLERİ"
                inggrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ  İNGİLİZCE DERSİ NETLERİ"
                matgrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ MATEMATİK DERSİ NETLERİ"
                fengrafikbasligi.Content = basla.geneldegiskenler.veritablosuogrenciarama.Rows(0)(5).ToString & " İSİMLİ ÖĞRENCİNİN LİSTELENEN SINAVLARINDAKİ FEN BİLGİSİ DERSİ NETLERİ"

                ' Selects the first item of DataGridView1 once the new rows are in place.
                DataGridView1.SelectedItem = DataGridView1.Items(0)

                ' The chart panels are shown only on this path, which runs only when at least one
                ' row matched.
                grafikpanel1.Visibility = Visibility.Visible
                turkcegrafikpanel1.Visibility = Visibility.Visible
                sosgrafikpanel1.Visibility = Visibility.Visible
                dingrafikpanel1.Visibility = Visibility.Visible
                inggrafikpanel1.Visibility = Visibility.Visible
                matgrafikpanel1.Visibility = Visibility.Visible
                fengrafikpanel1.Visibility = Visibility.Visible

            End If


        End If
    End Sub

End Class
