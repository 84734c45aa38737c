' Handles backups of the live database file kveriler.mdb kept under the application folder. The
' list box shows the bare file names in the yedekler folder, and listele rebuilds it after every
' change. Saving copies the live file to a name built from the time. Restoring copies a chosen
' backup over it. Resetting replaces it with the empty template kverilerbos.mdb. After a restore
' or reset, baslatkodlari is called before the list is refreshed. Closing the window reopens
' baslangic.
Imports System.IO
Imports System.Windows

Public Class yedekleme
    Private Sub yedekleme_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim pencere As New baslangic
        pencere.Show()
    End Sub

    Private Sub yedekleme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        listele()
    End Sub

    Private komut As OleDb.OleDbCommand

    Private Sub kaydet_Click(sender As Object, e As EventArgs) Handles kaydet.Click
        ' The name follows DateString and TimeString, MM-dd-yyyy_HH-mm-ss.mdb. Colons are replaced
        ' because Windows file names cannot contain them. Two saves in the same second give the
        ' same name, and CopyFile without overwrite then throws.
        My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\kveriler.mdb", geneldegiskenler.yol & "/yedekler\" & DateString & "_" & TimeString.Replace(":", "-") & ".mdb")
        listele()
        MsgBox("Veriler yedeklendi.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "BAŞARILI")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ListBox1.SelectedItem Is Nothing Then
            MsgBox("Önce listeden silinecek yedeği seçmelisiniz.")
        Else
            Dim cevap As MsgBoxResult = MsgBox("Seçili yedeği silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
            If cevap = MsgBoxResult.Yes Then
                ' listele stores only file names, so the full path is rebuilt from the yedekler
                ' folder.
                My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/yedekler\" & ListBox1.SelectedItem.ToString)
                listele()
                MsgBox("Seçili yedek silindi.", MsgBoxStyle.Information, "BAŞARILI")
            End If
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If ListBox1.SelectedItem Is Nothing Then
            MsgBox("Önce listeden geri yüklemek istediğiniz yedeği seçmelisiniz.")
        Else
            Dim cevap As MsgBoxResult = MsgBox("Şu anki verileri silip seçili yedekteki verileri geri yüklemek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
            If cevap = MsgBoxResult.Yes Then
                ' CopyFile overwrites the live data file only once the backup can be read, so a
                ' missing or locked backup leaves the current data in place.
                Try
                    My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/yedekler\" & ListBox1.SelectedItem.ToString, geneldegiskenler.yol & "/veriler\kveriler.mdb", True)
                Catch ex As Exception
                    MsgBox("Seçili yedek geri yüklenemedi." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "HATA")
                    ' Leaving here skips baslatkodlari and the success message when the copy
                    ' fails.
                    Exit Sub
                End Try
                baslatkodlari()
                listele()
                MsgBox("Seçili yedek geri yüklendi.", MsgBoxStyle.Information, "BAŞARILI")
            End If
        End If

    End Sub

    Sub yedekle()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim cevap As MsgBoxResult = MsgBox("Programdaki tüm verileri silmek istediğinizden?", MsgBoxStyle.YesNo, "EMİN MİSİN?")
        If cevap = MsgBoxResult.Yes Then
            ' The live file is deleted first because the CopyFile below does not overwrite and
            ' would throw if the target still existed.
            My.Computer.FileSystem.DeleteFile(geneldegiskenler.yol & "/veriler\kveriler.mdb")
            My.Computer.FileSystem.CopyFile(geneldegiskenler.yol & "/veriler\kverilerbos.mdb", geneldegiskenler.yol & "/veriler\kveriler.mdb")
            baslatkodlari()
            listele()
            MsgBox("Veriler sıfırlandı.", MsgBoxStyle.Information, "BAŞARILI")
        End If

    End Sub

    Private Sub listele()
        ListBox1.Items.Clear()
        ' GetFiles returns every file in the folder, whatever its extension, and the list shows
        ' only each name.
        Dim dizinler As DirectoryInfo = New DirectoryInfo(geneldegiskenler.yol & "/yedekler")
        Dim dosyalar As FileInfo() = dizinler.GetFiles()
        For Each dosya As System.IO.FileInfo In dosyalar
            ListBox1.Items.Add(dosya.Name)
        Next dosya
    End Sub

    Private Function zaman(ByVal veri As String) As Date

        ' Date.Parse follows the current culture and throws FormatException for text it cannot
        ' read.
        Return Date.Parse(veri)
    End Function
End Class
