' This window restores two date pickers from a settings file when it loads, fills the institution
' list, binds two shared tables to grids and sizes the first grid's columns. On close it rewrites
' the same file with the current dates and opens baslangic. Loaded and Closed use the same path
' under basla.geneldegiskenler.yol, so the file must exist before the window first loads.
' kaydet_Click requires a combo selection and routes to ara or ara2.
Imports System.Windows

Partial Public Class ogrenciarama
    Inherits Window

    Private Sub ogrenciarama_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' The file is deleted and then recreated rather than overwritten, and DeleteFile throws if
        ' it is missing.
        My.Computer.FileSystem.DeleteFile(basla.geneldegiskenler.yol + "/veriler\user.ogrenciaramaverisi")
        Dim acilacak As baslangic

        ' The order matters: index 0 holds DateTimePicker1 and index 1 holds DateTimePicker2,
        ' matching how Loaded reads them back.
        Dim ayarlaricinyazilacakveri As New List(Of String)
        ayarlaricinyazilacakveri.Add(DateTimePicker1.Text)
        ayarlaricinyazilacakveri.Add(DateTimePicker2.Text)

        Dim veri_yaz1 As New System.IO.StreamWriter(basla.geneldegiskenler.yol + "/veriler\user.ogrenciaramaverisi")
        For a = 0 To ayarlaricinyazilacakveri.Count - 1
            veri_yaz1.WriteLine(ayarlaricinyazilacakveri(a))
        Next
        veri_yaz1.Close()
        ' A new baslangic window is created and shown every time this window closes.
        acilacak = New baslangic
        acilacak.Show()
    End Sub

    Private Sub ogrenciarama_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Both shared tables are emptied on each load, so rows from an earlier opening never reach
        ' the grids.
        basla.geneldegiskenler.veritablosuogrencisiralama.Clear()
        basla.geneldegiskenler.veritablosuogrenciarama.Clear()
        Dim ayarlaricinalacakveri As New List(Of String)
        ' The file needs at least two lines, or the index read for DateTimePicker2 throws. Saved
        ' texts are assigned back as they are.
        ayarlaricinalacakveri.AddRange(IO.File.ReadAllLines(basla.geneldegiskenler.yol + "/veriler\user.ogrenciaramaverisi"))
        DateTimePicker1.Text = ayarlaricinalacakveri(0)
        DateTimePicker2.Text = ayarlaricinalacakveri(1)
        For i = 0 To basla.geneldegiskenler.kurumlarliste.Count - 1
            kurumkodu.Items.Add(basla.geneldegiskenler.kurumlarliste(i).kurumadi)
        Next
        ' This sentinel is appended after the institutions, and kaydet_Click compares against the
        ' same text to choose ara2.
        kurumkodu.Items.Add("TÜM KURUMLARDA SORGULA")


        ' The indexes below assume the bound view already yields at least 34 columns. The Clear
        ' calls above remove only rows, not columns.
        DataGridView1.ItemsSource = basla.geneldegiskenler.veritablosuogrenciarama.DefaultView
        DataGridView1.Columns(0).Width = 110
        DataGridView1.Columns(1).Width = 70
        DataGridView1.Columns(2).Width = 100
        DataGridView1.Columns(3).Width = 50
        DataGridView1.Columns(4).Width = 30
        DataGridView1.Columns(5).Width = 150
        DataGridView1.Columns(6).Width = 40
        DataGridView1.Columns(7).Width = 20
        ' Columns 7 to 27 form seven groups of three headed D, Y and N, with widths 20, 20 and 35.
        ' For example, columns 10, 11 and 12 make the second group.
        DataGridView1.Columns(7).Header = "D"
        DataGridView1.Columns(8).Width = 20
        DataGridView1.Columns(8).Header = "Y"
        DataGridView1.Columns(9).Width = 35
        DataGridView1.Columns(9).Header = "N"
        DataGridView1.Columns(10).Width = 20
        DataGridView1.Columns(10).Header = "D"
        DataGridView1.Columns(11).Width = 20
        DataGridView1.Columns(11).Header = "Y"
        DataGridView1.Columns(12).Width = 35
        DataGridView1.Columns(12).Header = "N"
        DataGridView1.Columns(13).Width = 20
        DataGridView1.Columns(13).Header = "D"
        DataGridView1.Columns(14).Width = 20
        DataGridView1.Columns(14).Header = "Y"
        DataGridView1.Columns(15).Width = 35
        DataGridView1.Columns(15).Header = "N"
        DataGridView1.Columns(16).Width = 20
        DataGridView1.Columns(16).Header = "D"
        DataGridView1.Columns(17).Width = 20
        DataGridView1.Columns(17).Header = "Y"
        DataGridView1.Columns(18).Width = 35
        DataGridView1.Columns(18).Header = "N"
        DataGridView1.Columns(19).Width = 20
        DataGridView1.Columns(19).Header = "D"
        DataGridView1.Columns(20).Width = 20
        DataGridView1.Columns(20).Header = "Y"
        DataGridView1.Columns(21).Width = 35
        DataGridView1.Columns(21).Header = "N"
        DataGridView1.Columns(22).Width = 20
        DataGridView1.Columns(22).Header = "D"
        DataGridView1.Columns(23).Width = 20
        DataGridView1.Columns(23).Header = "Y"
        DataGridView1.Columns(24).Width = 35
        DataGridView1.Columns(24).Header = "N"
        DataGridView1.Columns(25).Width = 20
        DataGridView1.Columns(25).Header = "D"
        DataGridView1.Columns(26).Width = 20
        DataGridView1.Columns(26).Header = "Y"
        DataGridView1.Columns(27).Width = 35
        DataGridView1.Columns(27).Header = "N"
        DataGridView1.Columns(28).Width = 50
        DataGridView1.Columns(29).Width = 40
        DataGridView1.Columns(29).Header = "SINIF"
        DataGridView1.Columns(30).Width = 40
        DataGridView1.Columns(31).Width = 35
        DataGridView1.Columns(32).Width = 40
        DataGridView1.Columns(33).Width = 45

        DataGridView2.ItemsSource = basla.geneldegiskenler.veritablosuogrencisiralama.DefaultView

    End Sub
    ''' <summary>
    ''' Date.Parse reads the text with the current culture and throws on input it cannot parse.
    ''' </summary>
    Private Function zaman(ByVal veri As String) As Date
        Return Date.Parse(veri)
    End Function

    Private Sub kaydet_Click(sender As Object, e As RoutedEventArgs)
        ' Empty text means nothing was chosen, so only the message is shown and no query runs.
        If kurumkodu.Text = "" Then
            MsgBox("Kurum adını seçilmesi zorunludur.")
        Else
            If kurumkodu.Text = "TÜM KURUMLARDA SORGULA" Then
                ara2()
            Else
                ara()
            End If
        End If

    End Sub
End Class
