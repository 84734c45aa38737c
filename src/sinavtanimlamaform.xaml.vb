' Defines, edits and deletes exams held in the sinavlar table of an OleDb database, optionally
' clearing matching rows in the depo table. Adding goes through ekle, deleting through
' kurumsil_Click and editing through kaydet2_Click. Each writes to the database and then calls
' listeyidoldur, which reloads the shared table veritablosusinavtanimlama and the name list
' sinavlarliste kept in geneldegiskenler. Both grids bind to that table's DefaultView, so a grid's
' SelectedIndex picks the row whose values become SQL parameters. Every command opens the shared
' connection baglanti just before it runs and closes it afterwards, so the connection must be
' closed whenever a handler starts.
Imports System.Data.OleDb
Imports System.Windows


Public Class sinavtanimlamaform
    ''' <summary>
    ''' Holds the SELECT command built by listeyidoldur. The insert, update and delete commands use
    ''' local variables instead.
    ''' </summary>
    Dim komut As OleDbCommand

    ''' <summary>
    ''' Showing a new baslangic window when this one closes returns the user to the start screen.
    ''' </summary>
    Private Sub sinavtanimlama_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim baslangic As New baslangic
        baslangic.Show()
    End Sub

    ''' <summary>
    ''' Shows the add panel, binds both grids and fills the combo boxes. The column widths are set
    ''' by index, so the table must have at least five columns or Columns(4) throws.
    ''' </summary>
    Private Sub sinavtanimlamaform_Load(sender As Object, e As EventArgs) Handles MyBase.Loaded
        duzenlemepaneli.Visibility = Visibility.Visible
        ' Both grids show the same DefaultView, so one refresh updates both. SelectedIndex is used
        ' later as a row index in this view, which follows the grids' sort order.
        DataGridView1.ItemsSource = geneldegiskenler.veritablosusinavtanimlama.DefaultView
        DataGridView1.Columns(0).Width = 220 : DataGridView1.Columns(1).Width = 100 : DataGridView1.Columns(2).Width = 450 : DataGridView1.Columns(3).Width = 100 : DataGridView1.Columns(4).Width = 100
        DataGridView2.ItemsSource = geneldegiskenler.veritablosusinavtanimlama.DefaultView
        DataGridView2.Columns(0).Width = 220 : DataGridView2.Columns(1).Width = 100 : DataGridView2.Columns(2).Width = 450 : DataGridView2.Columns(3).Width = 100 : DataGridView2.Columns(4).Width = 100

        ''COMBOBOX DOLDUR''
        For i = 0 To geneldegiskenler.kurumlarliste.Count - 1
            ' Both institution combos get the codes in kurumlarliste order, so the add and edit
            ' panels offer the same choices.
            kurumkodu.Items.Add(geneldegiskenler.kurumlarliste(i).kurumkodu)
            kurumkodu2.Items.Add(geneldegiskenler.kurumlarliste(i).kurumkodu)
        Next

        ' Produces "1.SINIF" to "12.SINIF". The edit panel reselects a level by exact text with
        ' IndexOf, so a stored level is only shown when it matches one of these strings.
        For s = 1 To 12
            sinifduzeyi.Items.Add(s.ToString & ".SINIF")
            sinifduzeyi2.Items.Add(s.ToString & ".SINIF")
        Next
    End Sub

    Private Sub kaydet_Click(sender As Object, e As RoutedEventArgs) Handles kaydet.Click
        ekle()
    End Sub

    ''' <summary>
    ''' Checks that the fields are filled, rejects a duplicate name, inserts the exam and reloads
    ''' the list.
    ''' </summary>
    Private Sub ekle()
        Dim mevcut As Integer = 0
        ' The institution code is not checked, so an empty kurumkodu is inserted as an empty
        ' string.
        If sinavadi.Text = "" Or yayin.Text = "" Or sinifduzeyi.Text = "" Or tarih.Text = "" Then
            MsgBox("Sınav bilgilerini boş bırakmayınız.", MsgBoxStyle.Exclamation, "DİKKAT")
            Exit Sub
        End If
        ' The table rows were uppercased by listeyidoldur, so comparing them with the uppercased
        ' input ignores case. For example, typing "deneme 1" matches a stored "DENEME 1". The loop
        ' keeps scanning after a match and only sets the flag.
        For i = 0 To geneldegiskenler.veritablosusinavtanimlama.Rows.Count - 1
            If geneldegiskenler.veritablosusinavtanimlama.Rows(i).Item(0).ToString = sinavadi.Text.ToUpper Then
                mevcut = 1
            End If
        Next

        If mevcut = 1 Then
            MsgBox("Bu isimde başka bir sınav mevcuttur.", MsgBoxStyle.Exclamation, "KAYIT MEVCUT")
            Exit Sub
        End If

        ' OleDb binds ? placeholders by position and ignores parameter names, so the AddWithValue
        ' calls must follow this column order.
        Dim komutcumlesi As String = "INSERT INTO sinavlar(sinavadi,sinavtarihi,sinavyayini,kurumkodu,sinifseviye) VALUES(?,?,?,?,?)"

        geneldegiskenler.baglanti.Open()
        Dim komutcalistir As New OleDbCommand(komutcumlesi, geneldegiskenler.baglanti)
        komutcalistir.Parameters.AddWithValue("@sinavadi", sinavadi.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinavtarihi", tarih.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinavyayini", yayin.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@kurumkodu", kurumkodu.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinifseviye", sinifduzeyi.Text.ToUpper)
        komutcalistir.ExecuteNonQuery()
        geneldegiskenler.baglanti.Close()
        ' Reloading lets the grids and sinavlarliste include the new exam, so later duplicate
        ' checks can see it.
        listeyidoldur()
        MsgBox("Başarıyla Sınav Eklenmiştir.", MsgBoxStyle.Information, "TEBRİKLER")
    End Sub

    ''' <summary>
    ''' Deletes the exam selected in DataGridView1. SelectedIndex is -1 when nothing is selected,
    ''' which the guard below rejects.
    ''' </summary>
    Private Sub kurumsil_Click(sender As Object, e As EventArgs) Handles kurumsil.Click
        Dim selectedindex As Integer
        selectedindex = DataGridView1.SelectedIndex
        If selectedindex < 0 Then
            MsgBox("Önce silmek istediğiniz sınavı seçiniz.")
            Exit Sub
        End If
        Dim komutcumlesi As String
        Dim komutcalistir As OleDbCommand
        Dim depokomutcumlesi As String
        Dim depokomutcalistir As OleDbCommand
        ' The confirmation shows columns 0 to 2 (name, date, publisher), which are the same three
        ' values the DELETE statements match on.
        Dim onayal As MsgBoxResult = MsgBox(geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString + vbCr + geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(1).ToString + vbCr + geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(2).ToString + vbCr & vbCr & "Yukarıdaki sınavı silmek istediğinizden emin misin?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
        If onayal = vbYes Then

            ' When CheckBox1 is ticked, the depo rows for this exam are deleted first, while the
            ' selected row's values can still be read from the view.
            If CheckBox1.IsChecked = True Then
                depokomutcumlesi = "DELETE FROM depo WHERE sinavadi=? AND sinavtarihi=? AND sinavyayini=? "
                depokomutcalistir = New OleDbCommand(depokomutcumlesi, geneldegiskenler.baglanti)
                depokomutcalistir.Parameters.AddWithValue("@sinavadi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString)
                depokomutcalistir.Parameters.AddWithValue("@sinavtarihi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(1).ToString)
                depokomutcalistir.Parameters.AddWithValue("@sinavyayini", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(2).ToString)
                geneldegiskenler.baglanti.Open()
                depokomutcalistir.ExecuteNonQuery()
                geneldegiskenler.baglanti.Close()
            End If

            ' Every sinavlar row matching all three values is removed, not only the selected one.
            komutcumlesi = "DELETE FROM sinavlar WHERE sinavadi=? AND sinavtarihi=? AND sinavyayini=? "
            komutcalistir = New OleDbCommand(komutcumlesi, geneldegiskenler.baglanti)
            komutcalistir.Parameters.AddWithValue("@sinavadi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString)
            komutcalistir.Parameters.AddWithValue("@sinavtarihi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(1).ToString)
            komutcalistir.Parameters.AddWithValue("@sinavyayini", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(2).ToString)
            geneldegiskenler.baglanti.Open()
            komutcalistir.ExecuteNonQuery()
            geneldegiskenler.baglanti.Close()
            ' The view still holds the deleted row until this reload, so selectedindex is read
            ' only before it.
            listeyidoldur()
            MsgBox("Sınav Başarıyla Silinmiştir.", MsgBoxStyle.Information, "TEBRİKLER")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both in-memory copies from the database. Every field is uppercased, so the grids
    ''' and the duplicate checks always see uppercase text whatever case is stored. The five
    ''' Rows.Add values follow the column order returned by select *.
    ''' </summary>
    Sub listeyidoldur()
        geneldegiskenler.veritablosusinavtanimlama.Clear()
        geneldegiskenler.sinavlarliste.Clear()
        Dim komutcumlesi As String = "select * from sinavlar"
        komut = New OleDbCommand(komutcumlesi, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        Dim komutcalistir As OleDbDataReader = komut.ExecuteReader
        While komutcalistir.Read
            geneldegiskenler.veritablosusinavtanimlama.Rows.Add(komutcalistir.Item(0).ToString.ToUpper, komutcalistir.Item(1).ToString.ToUpper, komutcalistir.Item(2).ToString.ToUpper, komutcalistir.Item(3).ToString.ToUpper, komutcalistir.Item(4).ToString.ToUpper)
            ' Only names go into sinavlarliste, and kaydet2_Click uses it for its duplicate check.
            geneldegiskenler.sinavlarliste.Add(komutcalistir.Item(0).ToString.ToUpper)
        End While
        geneldegiskenler.baglanti.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Hiding the add panel reveals the edit view under it. Button2 reverses this, and the
        ' title shows which mode is active.
        duzenlemepaneli.Visibility = Visibility.Hidden
        Me.Title = "SINAV DÜZENLEME"
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        duzenlemepaneli.Visibility = Visibility.Visible
        Me.Title = "SINAV TANIMLAMA"
    End Sub

    ''' <summary>
    ''' Saves the edit panel over the selected exam. The row is found by its old name only, and
    ''' names are kept unique by the checks here and in ekle.
    ''' </summary>
    Private Sub kaydet2_Click(sender As Object, e As EventArgs) Handles kaydet2.Click


        If DataGridView2.SelectedItem Is Nothing Then
            MsgBox("Önce düzenlemek istediğiniz sınavı seçiniz.")
            Exit Sub
        End If

        If sinavadi2.Text = "" Or yayin2.Text = "" Or sinifduzeyi2.Text = "" Or tarih2.Text = "" Then
            MsgBox("Sınav bilgilerini boş bırakmayınız.", MsgBoxStyle.Exclamation, "DİKKAT")
            Exit Sub
        End If

        Dim selectedindex As Integer
        selectedindex = DataGridView2.SelectedIndex
        ' Another exam may not be renamed to a name already in use.
        If sinavadi2.Text.ToUpper <> geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString.ToUpper And geneldegiskenler.sinavlarliste.Contains(sinavadi2.Text.ToUpper) Then
            MsgBox("Bu isimde başka bir sınav mevcuttur.", MsgBoxStyle.Exclamation, "KAYIT MEVCUT")
            Exit Sub
        End If
        Dim komutcumlesi As String
        Dim komutcalistir As OleDbCommand
        Dim depokomutcumlesi As String
        Dim depokomutcalistir As OleDbCommand
        ' kurumkodu is not in the SET list, so the kurumkodu2 selection has no effect on the saved
        ' record.
        komutcumlesi = "UPDATE sinavlar SET sinavadi=?,sinavtarihi=?,sinavyayini=?,sinifseviye=? WHERE sinavadi=? "
        komutcalistir = New OleDbCommand(komutcumlesi, geneldegiskenler.baglanti)
        komutcalistir.Parameters.AddWithValue("@sinavadi", sinavadi2.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinavtarihi", tarih2.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinavyayini", yayin2.Text.ToUpper)
        komutcalistir.Parameters.AddWithValue("@sinifseviye", sinifduzeyi2.Text.ToUpper)
        ' This fifth value fills the WHERE placeholder. It is the old name, read from the view
        ' before any reload.
        komutcalistir.Parameters.AddWithValue("@eskisinavadi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString.ToUpper)
        geneldegiskenler.baglanti.Open()
        komutcalistir.ExecuteNonQuery()
        geneldegiskenler.baglanti.Close()

        ' depo rows of the exam get the same new values, so they stay linked by name. This runs
        ' whether or not CheckBox1 is ticked.
        depokomutcumlesi = "UPDATE depo SET sinavadi=?,sinavtarihi=?,sinavyayini=?,sinifseviye=? WHERE sinavadi=? "
        depokomutcalistir = New OleDbCommand(depokomutcumlesi, geneldegiskenler.baglanti)
        depokomutcalistir.Parameters.AddWithValue("@sinavadi", sinavadi2.Text.ToUpper)
        depokomutcalistir.Parameters.AddWithValue("@sinavtarihi", tarih2.Text.ToUpper)
        depokomutcalistir.Parameters.AddWithValue("@sinavyayini", yayin2.Text.ToUpper)
        depokomutcalistir.Parameters.AddWithValue("@sinifseviye", sinifduzeyi2.Text.ToUpper)
        depokomutcalistir.Parameters.AddWithValue("@eskisinavadi", geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString.ToUpper)
        geneldegiskenler.baglanti.Open()
        depokomutcalistir.ExecuteNonQuery()
        geneldegiskenler.baglanti.Close()
        listeyidoldur()
        MsgBox("Düzenleme işlemi başarı ile tamamlanmıştır.", MsgBoxStyle.Information, "TEBRİKLER")
    End Sub


    ''' <summary>
    ''' Copies the clicked row into the edit fields on mouse-up, after the grid has updated its
    ''' selection.
    ''' </summary>
    Private Sub DataGridView2_PreviewMouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DataGridView2.PreviewMouseUp
        Dim selectedindex As Integer
        Dim Hata As Exception
        Try
            ' Clicking a header or an empty area gives -1. DefaultView(-1) then throws, and the outer
            ' Catch ignores the click.
            selectedindex = DataGridView2.SelectedIndex
            sinavadi2.Text = geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(0).ToString
            tarih2.Text = geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(1).ToString
            yayin2.Text = geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(2).ToString
            Try
                ' IndexOf returns -1 when the stored code is not in the combo, for example when it
                ' was removed from kurumlarliste. Items.Item(-1) then throws, and the Catch clears
                ' the selection.
                Dim index = kurumkodu2.Items.IndexOf(geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(3).ToString)
                kurumkodu2.SelectedItem = kurumkodu2.Items.Item(index)
            Catch Hata
                kurumkodu2.SelectedItem = Nothing
            End Try
            Try
                ' Works the same way for the level. A stored "13.SINIF" is not in the list, so the
                ' level box is left empty.
                Dim index = sinifduzeyi2.Items.IndexOf(geneldegiskenler.veritablosusinavtanimlama.DefaultView(selectedindex).Item(4).ToString)
                sinifduzeyi2.SelectedItem = sinifduzeyi2.Items.Item(index)
            Catch Hata
                sinifduzeyi2.SelectedItem = Nothing
            End Try

        Catch Hata

        End Try


    End Sub

    Private Sub yardim_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles yardim.MouseUp
        ' Opens klavuz.pdf from the folder in geneldegiskenler.yol with Process.Start.
        System.Diagnostics.Process.Start(geneldegiskenler.yol & "/klavuz.pdf")
    End Sub
End Class
