' Manages class records, each a pairing of an institution code with a grade/section name such as
' "7/B", held in the siniflar table and mirrored in the shared table
' geneldegiskenler.veritablosusiniftanimlama that the grid shows. On load, the grid is bound to
' that table's DefaultView and the two pickers are filled. ekle validates the input, checks it
' against the mirrored rows for duplicates, inserts it and reloads the table through
' listeyidoldur. Deleting a row also goes through listeyidoldur. Every database step opens and
' closes the shared connection geneldegiskenler.baglanti around a single command.
Imports System.Windows
Imports System.Windows.Input

Class siniftanimlamaform
    ''' <summary>
    ''' Closing this window opens a new baslangic window.
    ''' </summary>
    Private Sub siniftanimlama_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim pencere As New baslangic
        pencere.Show()
    End Sub

    Private Sub siniftanimlama_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Binding to DefaultView means the grid, the delete handler's index lookup and
        ' listeyidoldur's reload all work on the same shared table.
        DataGridView1.ItemsSource = geneldegiskenler.veritablosusiniftanimlama.DefaultView
        For i As Integer = 0 To geneldegiskenler.kurumlarliste.Count - 1
            ' The institution picker lists only codes from the shared kurumlarliste.
            kurumkodu.Items.Add(geneldegiskenler.kurumlarliste.Item(i).kurumkodu)
        Next i
        ' Grades are limited to 1 through 12.
        For i As Integer = 1 To 12
            sinif.Items.Add(i.ToString)
        Next i

        ' These widths assume the grid has generated at least two columns from the bound table.
        DataGridView1.Columns(0).Width = 100
        DataGridView1.Columns(1).Width = 640
    End Sub

    Private Sub listeyidoldur()
        ' The table is cleared first so each reload holds only what siniflar contains now.
        geneldegiskenler.veritablosusiniftanimlama.Clear()
        Dim okuyucu As OleDb.OleDbDataReader
        Dim sorgu As String = "select * from siniflar"
        Dim komut As New OleDb.OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        okuyucu = komut.ExecuteReader
        Do While okuyucu.Read()
            ' New Object(1) gives two slots, one for the code and one for the class name.
            Dim satirlar() As Object = New Object(1) {}
            ' Both values are upper-cased so the duplicate check in ekle, which compares with
            ' upper-cased input, matches them.
            satirlar(0) = (okuyucu.Item(0).ToString.ToUpper)
            satirlar(1) = (okuyucu.Item(1).ToString.ToUpper)
            geneldegiskenler.veritablosusiniftanimlama.Rows.Add(satirlar)
        Loop
        geneldegiskenler.baglanti.Close()
    End Sub

    Private Sub kaydet_Click(sender As Object, e As EventArgs) Handles kaydet.Click
        ekle()
    End Sub

    Private Sub ekle()
        ' An empty section is rejected here, so the letter check below always sees at least one
        ' character.
        If kurumkodu.Text = "" Or sinif.Text = "" Or sube.Text = "" Then
            MsgBox("Sınıf bilgilerini boş bırakmayınız.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "DİKKAT")
        Else
            Dim sogukontrol As Integer = 0
            Dim onaylama As Boolean = True
            ' For grade "7" and section "b" this gives "7/b". It is stored as "7/B".
            Dim guncelsinif As String = sinif.Text & "/" & sube.Text
            For i As Integer = 0 To geneldegiskenler.veritablosusiniftanimlama.Rows.Count - 1
                ' The duplicate check reads the in-memory table, not the database. It only finds
                ' rows that have been loaded into that table.
                If geneldegiskenler.veritablosusiniftanimlama.Rows(i).Item(0).ToString = kurumkodu.Text.ToUpper And geneldegiskenler.veritablosusiniftanimlama.Rows(i).Item(1).ToString = sinif.Text & "/" & sube.Text.ToUpper Then
                    sogukontrol = 1
                End If
            Next
            If sogukontrol = 1 Then
                MsgBox("Bu kurum koduna tanımlı aynı isimli başka bir sınıf mevcuttur.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "KAYIT MEVCUT")
            Else
                ' Allowed section letters are the 29 upper-case letters of the Turkish alphabet,
                ' so Q, W, X, digits and symbols are rejected.
                Dim listebirincihars As String = "ABCÇDEFGĞHIİJKLMNOÖPRSŞTUÜVYZ"
                For i As Integer = 0 To sube.Text.Length - 1 '--------------Şube Girişinin Uygunluğunu Test Ediliyor----------------
                    Dim dongucikiskontrolu As Boolean = False
                    For k As Integer = 0 To listebirincihars.Length - 1
                        ' ToUpper uses the current culture, so a typed "i" becomes "İ" or "I".
                        ' Both are in the list. For "A1", the "1" matches nothing and the loop
                        ' exits with onaylama False.
                        If sube.Text.ToUpper()(i) = listebirincihars(k) Then
                            dongucikiskontrolu = True
                        End If
                    Next
                    If dongucikiskontrolu = False Then
                        onaylama = False
                        Exit For
                    End If
                Next
                If onaylama = True Then
                    Dim kayit As String = "INSERT INTO siniflar(kod,sinifadi) VALUES(?,?)"
                    geneldegiskenler.baglanti.Open()
                    Dim komut2 As New OleDb.OleDbCommand(kayit, geneldegiskenler.baglanti)
                    komut2.Parameters.AddWithValue("@kod", kurumkodu.Text.ToUpper)
                    komut2.Parameters.AddWithValue("@sinifadi", guncelsinif.ToUpper)
                    komut2.ExecuteNonQuery()
                    geneldegiskenler.baglanti.Close()
                    ' The table is reloaded from the database after the insert, so the new row
                    ' appears and later duplicate checks include it.
                    listeyidoldur()
                    MsgBox(kurumkodu.Text.ToUpper & vbCr & guncelsinif.ToUpper & vbCr & "YUKARIDA BİLGİLERİ VERİLEN SINIF BAŞARIYLA EKLENDİ.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "BAŞARILI")
                Else
                    MsgBox("SINIFINDAKİ HARFLER FORMATA UYGUN DEĞİL." & vbCr & "LÜTFEN SINIF BİLGİSİNİ DÜZELTİP TEKRAR DENEYİNİZ.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ŞUBE HATALI")
                End If
            End If
        End If
    End Sub


    Private Sub sube_KeyUp(sender As Object, e As KeyEventArgs) Handles sube.KeyUp
        ' Pressing Enter in the section box runs the same path as the save button.
        If e.Key = Key.Return Then
            ekle()
        End If
    End Sub


    Private Sub kurumsil_Click(sender As Object, e As RoutedEventArgs) Handles kurumsil.Click
        If DataGridView1.SelectedItem Is Nothing Then
            MsgBox("Önce Bir Sınıf Seçiniz!")
        Else
            ' SelectedIndex is a position in the bound DefaultView, so DefaultView(sira) is the
            ' row the user selected.
            Dim sira As Integer = DataGridView1.SelectedIndex
            Dim cevap As MsgBoxResult = MsgBox(geneldegiskenler.veritablosusiniftanimlama.DefaultView(sira).Item(0).ToString & vbCr & geneldegiskenler.veritablosusiniftanimlama.DefaultView(sira).Item(1).ToString & vbCr & vbCr & "Yukarıdaki sınıfı silmek istediğinizden emin misin?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
            If cevap = MsgBoxResult.Yes Then
                ' The row is matched on both columns, because a class name is only unique within
                ' one institution code.
                Dim sorgu As String = "DELETE FROM siniflar WHERE kod=? AND sinifadi=?"
                Dim silmekomut As New OleDb.OleDbCommand(sorgu, geneldegiskenler.baglanti)
                silmekomut.Parameters.AddWithValue("@kod", geneldegiskenler.veritablosusiniftanimlama.DefaultView(sira).Item(0).ToString)
                silmekomut.Parameters.AddWithValue("@sinifadi", geneldegiskenler.veritablosusiniftanimlama.DefaultView(sira).Item(1).ToString)
                geneldegiskenler.baglanti.Open()
                silmekomut.ExecuteNonQuery()
                geneldegiskenler.baglanti.Close()
                listeyidoldur()
            End If
        End If

    End Sub

    Private Sub yardim_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles yardim.MouseUp
        ' Opens the guide PDF from the application folder through the shell.
        System.Diagnostics.Process.Start(geneldegiskenler.yol & "/klavuz.pdf")
    End Sub

End Class
