' Lets the user add and delete rows of the kurumlar table through the shared OleDb connection. The
' grid is bound to a shared DataTable's default view, so listeyidoldur refreshing that table after
' each insert or delete updates the grid without rebinding. The same refresh also rebuilds the
' shared kurumlarliste. Each database step opens and closes the one shared connection itself, so
' the connection must be closed on entry to each method. Closing the window brings the start menu
' back.
Imports System.Data.OleDb
Imports System.Windows
Public Class kurumtanimlama
    ''' <summary>
    ''' Reused by listeyidoldur for both of its queries.
    ''' </summary>
    Dim komut As OleDbCommand
    Private Sub kurumtanimlama_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' A new menu is created because the menu closes itself when it opens this window.
        Dim yeni As New baslangic
        yeni.Show()
    End Sub

    Private Sub kurumtanimlama_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Binds to the table's view rather than a copy, so any later change to the shared table
        ' shows in the grid.
        DataGridView1.ItemsSource = geneldegiskenler.veritablosukurumtanimlama.DefaultView

        DataGridView1.Columns(0).Width = 100
        DataGridView1.Columns(1).Width = 640

    End Sub
    ''' <summary>
    ''' Runs the same query twice: first it refills the grid's table, then it rebuilds kurumlarliste
    ''' as kurum objects. Codes and names are upper-cased in both.
    ''' </summary>
    Private Sub listeyidoldur()
        geneldegiskenler.veritablosukurumtanimlama.Clear()
        Dim oku As OleDbDataReader
        Dim sorgu As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        oku = komut.ExecuteReader

        Do While oku.Read
            ' Storing codes upper-cased makes the duplicate check in kaydetkodlar ignore case; for
            ' example, typed ab12 matches a stored AB12.
            geneldegiskenler.veritablosukurumtanimlama.Rows.Add(oku.Item(0).ToString.ToUpper, oku.Item(1).ToString.ToUpper)
        Loop
        geneldegiskenler.baglanti.Close()
        geneldegiskenler.kurumlarliste.Clear()
        Dim sorgu1 As String = "select * from kurumlar"
        komut = New OleDbCommand(sorgu1, geneldegiskenler.baglanti)
        geneldegiskenler.baglanti.Open()
        oku = komut.ExecuteReader

        Do While oku.Read
            Dim nesne As New kurum
            nesne.kurumkodu = oku.Item(0).ToString.ToUpper
            nesne.kurumadi = oku.Item(1).ToString.ToUpper
            geneldegiskenler.kurumlarliste.Add(nesne)
        Loop
        geneldegiskenler.baglanti.Close()
    End Sub
    Private Sub okuladi_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles okuladi.KeyUp
        If e.Key = Input.Key.Enter Then
            kaydetkodlar()
        End If
    End Sub

    ''' <summary>
    ''' Reached both from the save button and from Enter in the name box. It validates, rejects a
    ''' code already present in the loaded table, inserts, and then refreshes.
    ''' </summary>
    Private Sub kaydetkodlar()

        Dim kayitvar As Integer = 0
        If kurumkodu.Text = "" Or okuladi.Text = "" Then
            MsgBox("Kurum kodunu veya Kurum adını boş bırakmayınız.", MsgBoxStyle.Exclamation, "DİKKAT")
        Else
            ' Scans every row without stopping early; kayitvar can only go from 0 to 1.
            For i = 0 To geneldegiskenler.veritablosukurumtanimlama.Rows.Count - 1 Step 1
                If geneldegiskenler.veritablosukurumtanimlama.Rows(i)(0).ToString = kurumkodu.Text.ToUpper Then
                    kayitvar = 1
                End If
            Next
            If kayitvar = 1 Then
                MsgBox("Bu kurum kodu mevcuttur.", MsgBoxStyle.Exclamation, "KAYIT MEVCUT")
            Else
                ' OleDb parameters bind by position and ignore the ? names, so the two
                ' AddWithValue calls must stay in the order kod, kurumadi.
                Dim yenikayit As String = "INSERT INTO kurumlar(kod,kurumadi) VALUES(?,?)"
                geneldegiskenler.baglanti.Open()
                Dim veriekle1 As New OleDbCommand(yenikayit, geneldegiskenler.baglanti)
                veriekle1.Parameters.AddWithValue("?", kurumkodu.Text.ToUpper)
                veriekle1.Parameters.AddWithValue("?", okuladi.Text.ToUpper)
                ' The Finally closes the shared connection even if the insert throws, so later
                ' methods can open it again.
                Try
                    veriekle1.ExecuteNonQuery()
                Finally
                    geneldegiskenler.baglanti.Close()
                End Try
                listeyidoldur()
            End If
        End If
    End Sub

    Private Sub kurumsil_Click(sender As Object, e As EventArgs) Handles kurumsil.Click
        Dim i As Integer
        ' The index is -1 when nothing is selected, which falls into the empty branch, so the
        ' button then does nothing.
        i = DataGridView1.SelectedIndex


        If i < 0 Or i >= geneldegiskenler.veritablosukurumtanimlama.Rows.Count Then

        Else
            Dim silsorgu As String
            Dim msx As MsgBoxResult
            ' Reads through DefaultView because the grid index counts rows in the view's order,
            ' which grid sorting can make differ from Rows.
            msx = MsgBox(geneldegiskenler.veritablosukurumtanimlama.DefaultView(i)(0).ToString + Chr(13) + geneldegiskenler.veritablosukurumtanimlama.DefaultView(i)(1).ToString + Chr(13) + Chr(13) + "Yukarıdaki okulu silmek istediğinizden emin misin?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
            If msx = MsgBoxResult.Yes Then
                silsorgu = "DELETE FROM kurumlar WHERE kod=? "
                Dim komutsil As New OleDbCommand(silsorgu, geneldegiskenler.baglanti)
                ' Deletes by code, the first grid column, taken from the same view row that was
                ' confirmed.
                komutsil.Parameters.AddWithValue("?", geneldegiskenler.veritablosukurumtanimlama.DefaultView(i)(0).ToString)
                geneldegiskenler.baglanti.Open()
                komutsil.ExecuteNonQuery()
                geneldegiskenler.baglanti.Close()

                listeyidoldur()

            End If
        End If
    End Sub

    Private Sub kaydet_Click(sender As Object, e As RoutedEventArgs) Handles kaydet.Click
        kaydetkodlar()
    End Sub

    Private Sub yardim_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles yardim.MouseUp
        ' Opens the manual at the path in geneldegiskenler.yol, joined with a forward slash.
        Process.Start(geneldegiskenler.yol & "/klavuz.pdf")
    End Sub
End Class
