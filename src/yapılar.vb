''' <summary>
''' Plain data holders made of public fields with no behaviour. ogrenci describes one student, with
''' a numeric puan and per-subject values kept as strings. okul gathers per-school figures: student
''' counts, an average, per-subject net/correct/wrong values and several rank positions. satir,
''' satir2 and sinavsatir each wrap a fixed-size string array for one row of values.
''' </summary>
Public Class ogrenci
    Public isim As String
    Public puan As Double
    Public numara As String
    Public sinif As String
    Public kurum As String
    Public kurumkodu As String
    Public turkce As String
    Public sosyal As String
    Public din As String
    Public ingilizce As String
    Public matematik As String
    Public fen As String
End Class

Public Class satir2
    ''' <summary>
    ''' VB bounds are inclusive, so veri(3) has four elements, indexes 0 to 3.
    ''' </summary>
    Public veri(3) As String
End Class

Public Class okul
    Public okulkodu As String
    Public okuladi As String
    Public ogrencisayisi As Integer
    ''' <summary>
    ''' Both this count and the Double value below belong to one school record, one as a whole
    ''' number and one as a fraction.
    ''' </summary>
    Public yuzdeonogrencisayisi As Integer
    Public yuzdeonogrenciyuzdesi As Double
    Public sinavagirenogrencisayisi As Integer
    Public okulsinavortalamapuani As Double
    Public kurumturkcenet As Double
    Public kurumturkcedogru As Double
    Public kurumturkceyanlis As Double
    Public kurumsosnet As Double
    Public kurumsosdogru As Double
    Public kurumsosyanlis As Double
    Public kurumfennet As Double
    Public kurumfendogru As Double
    Public kurumfenyanlis As Double
    Public kurumdinnet As Double
    Public kurumdindogru As Double
    Public kurumdinyanlis As Double
    Public kurumingnet As Double
    Public kurumingdogru As Double
    Public kurumingyanlis As Double
    Public kurummatnet As Double
    Public kurummatdogru As Double
    Public kurummatyanlis As Double
    Public kurumtopnet As Double

    ''' <summary>
    ''' Rank positions are whole numbers, one for each subject plus overall net and score.
    ''' </summary>
    Public kurumturkcesiralamasi As Integer
    Public kurumsossiralamasi As Integer
    Public kurumdinsiralamasi As Integer
    Public kurumingsiralamasi As Integer
    Public kurummatsiralamasi As Integer
    Public kurumfensiralamasi As Integer
    Public kurumtopsiralamasi As Integer
    Public kurumpuansiralamasi As Integer
End Class

Public Class satir
    ''' <summary>
    ''' veri(33) gives 34 elements, indexes 0 to 33.
    ''' </summary>
    Public veri(33) As String
End Class

Public Class sinavsatir
    ''' <summary>
    ''' veri(30) gives 31 elements.
    ''' </summary>
    Public veri(30) As String
End Class
