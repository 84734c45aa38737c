' Serves as the program's start menu: each button opens one of the other windows and then closes
' this one, and a click on the title or any logo toggles an about panel that lists recent changes.
' The pencereaciliyor flag is shared between the button handlers and the Closed handler. Every
' button handler sets it before calling Close, so closing the menu to switch windows does not shut
' the application down. The update list is filled once on load, and the panel then starts hidden.
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Public Class baslangic
    ''' <summary>
    ''' Set to True just before a navigation Close, so the Closed handler can tell switching windows
    ''' apart from the user closing the menu.
    ''' </summary>
    Dim pencereaciliyor As Boolean = False

    Private Sub kurumtanimlamagiris_Click(sender As Object, e As RoutedEventArgs) Handles kurumtanimlamagiris.Click
        Dim yeni As New kurumtanimlama
        yeni.Show()
        ' Must come after Show and before Close, because Close raises Closed during the call and
        ' that handler reads this flag.
        pencereaciliyor = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Ends the process when the menu closes for any reason other than opening another window, for
    ''' example the title bar close button.
    ''' </summary>
    Private Sub baslangic_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If pencereaciliyor = False Then
            Application.Current.Shutdown()
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Dim yeni As New siniftanimlamaform
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_1(sender As Object, e As RoutedEventArgs)
        Dim yeni As New ogrenciyukleme
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_2(sender As Object, e As RoutedEventArgs)
        Dim yeni As New sinavtanimlamaform
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_3(sender As Object, e As RoutedEventArgs)
        Dim yeni As New sinavyuklemeform
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_4(sender As Object, e As RoutedEventArgs)
        Dim yeni As New ogrenciarama
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_5(sender As Object, e As RoutedEventArgs)
        Dim yeni As New raporlamak
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub

    Private Sub Button_Click_6(sender As Object, e As RoutedEventArgs)
        Dim yeni As New yedekleme
        yeni.Show()
        pencereaciliyor = True
        Me.Close()
    End Sub
    Private Sub hakkiac()
        ' Hidden keeps the layout space but is neither drawn nor clickable.
        hakki1.Visibility = Visibility.Visible
        hakki3.Visibility = Visibility.Visible
        hakki4.Visibility = Visibility.Visible
        guncellemetext.Visibility = Visibility.Visible

        guncellemeler.Visibility = Visibility.Visible
    End Sub
    ''' <summary>
    ''' Called from the Loaded handler as well, so the panel is hidden whenever the menu first
    ''' appears.
    ''' </summary>
    Private Sub hakkikapat()
        hakki1.Visibility = Visibility.Hidden
        hakki3.Visibility = Visibility.Hidden
        hakki4.Visibility = Visibility.Hidden
        guncellemetext.Visibility = Visibility.Hidden

        guncellemeler.Visibility = Visibility.Hidden
    End Sub
    ''' <summary>
    ''' One handler serves the title and the three logos. hakki1's visibility stands for the whole
    ''' panel, which holds because hakkiac and hakkikapat always change all five parts together.
    ''' </summary>
    Private Sub baslik_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles baslik.MouseUp, meblogo.MouseUp, hopologo.MouseUp, avlogo.MouseUp
        If hakki1.Visibility = Visibility.Hidden Then
            hakkiac()
        Else
            hakkikapat()
        End If
    End Sub

    ''' <summary>
    ''' Adds the entries in a fixed order, each in its own colour, then hides the panel so it opens
    ''' only on request.
    ''' </summary>
    Private Sub baslangic_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        renkliekle("Öğrenci arama ekranına yüzdelik dilim eklendi.", Brushes.Green)
        renkliekle("Öğrenci arama ekranına yüzdelik dilim eklendi.", Brushes.Green)
        renkliekle("Değişiklik yapılınca otomatik olarak programın güncellenmesi sağlandı.", Brushes.Blue)
        renkliekle("Birkaç tane hata düzeltildi.", Brushes.Red)
        renkliekle("Dokuzdan fazla şube olan okullar için şablon eklendi.", Brushes.DarkOrange)
        renkliekle("Öğrenci arama ekranında tüm kurumlarda arama yapılabilmesi sağlandı.", Brushes.DarkBlue)

        hakkikapat()
    End Sub
    ''' <summary>
    ''' Wraps one italic, padding-free label in a horizontal StackPanel and appends it to
    ''' guncellemeler, so items show in the order they are added.
    ''' </summary>
    Private Sub renkliekle(yaz As String, renk As Brush)
        Dim stak As New StackPanel
        stak.Orientation = Orientation.Horizontal
        stak.Margin = New Thickness(0)
        Dim lbl As New Label
        lbl.Content = yaz
        lbl.Foreground = renk
        lbl.FontStyle = FontStyles.Italic
        lbl.Padding = New Thickness(0)
        stak.Children.Add(lbl)

        guncellemeler.Items.Add(stak)
    End Sub

    ''' <summary>
    ''' Gives the open panel its own close control besides clicking the title or a logo again.
    ''' </summary>
    Private Sub hakki4_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles hakki4.MouseUp
        hakkikapat()
    End Sub
End Class
