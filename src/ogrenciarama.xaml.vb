Imports System.Data.OleDb
Imports System.Threading
Imports System.Windows.Threading
Imports System.Windows
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.IO.Packaging

Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    Friend WithEvents Button1 As System.Windows.Controls.Button
    Friend WithEvents taban As System.Windows.Controls.TabControl
    Friend WithEvents grafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents xekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi5 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi6 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi7 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi8 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi9 As System.Windows.Shapes.Rectangle
    Friend WithEvents cizgi10 As System.Windows.Shapes.Rectangle
    Friend WithEvents sutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents turkcegrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents turkcexekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents turkcecizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents turkcecizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents turkcecizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents turkcecizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents turkcegrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents turkcesutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents sosgrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents sosxekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents soscizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents soscizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents soscizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents soscizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents sosgrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents sossutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents dingrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents dinxekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents dincizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents dincizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents dincizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents dincizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents dingrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents dinsutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents inggrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents ingxekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents ingcizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents ingcizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents ingcizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents ingcizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents inggrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents ingsutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents matgrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents matxekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents matcizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents matcizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents matcizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents matcizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents matgrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents matsutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents fengrafikpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents fenxekseni As System.Windows.Shapes.Rectangle
    Friend WithEvents fencizgi1 As System.Windows.Shapes.Rectangle
    Friend WithEvents fencizgi2 As System.Windows.Shapes.Rectangle
    Friend WithEvents fencizgi3 As System.Windows.Shapes.Rectangle
    Friend WithEvents fencizgi4 As System.Windows.Shapes.Rectangle
    Friend WithEvents fengrafikbasligi As System.Windows.Controls.Label
    Friend WithEvents fensutunpanel1 As System.Windows.Controls.Canvas
    Friend WithEvents basarisiralama As System.Windows.Controls.TabItem
    Friend WithEvents excele As System.Windows.Controls.Button
    Friend WithEvents Button3 As System.Windows.Controls.Button
    Friend WithEvents Button4 As System.Windows.Controls.Button
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Friend WithEvents Button5 As System.Windows.Controls.Button
    Friend WithEvents Button7 As System.Windows.Controls.Button
    Friend WithEvents Button6 As System.Windows.Controls.Button
    Friend WithEvents tekyazdir As System.Windows.Controls.Button
    Friend WithEvents tekyazdirgrafikli As System.Windows.Controls.Button
    Friend WithEvents kaydet As System.Windows.Controls.Button

    Dim b As Integer = 0
    Dim c As Integer = 0
    Dim Timer2 As DispatcherTimer
    Dim Timer3 As DispatcherTimer
    Dim barartisi As Double = 0
    ''' <summary>
    ''' This initializer runs when the window is constructed, before InitializeComponent, so every
    ''' new window starts its own Excel instance through COM interop. If Excel cannot be started on
    ''' the machine, the constructor itself throws and the window is never shown.
    ''' </summary>
    Dim xluygulama As Excel.Application = New Excel.Application
    ''' <summary>
    ''' Created at construction, so this list starts empty rather than Nothing and can be added to
    ''' without a null check.
    ''' </summary>
    Dim okuldakiogrencinumaralari As New List(Of String)
    ''' <summary>
    ''' These layout integers hold 0 until they are assigned.
    ''' </summary>
    Dim solbosluk As Integer
    Dim sagbosluk As Integer
    Dim ustbosluk As Integer
    Dim altbosluk As Integer
    Dim satiraraligi As Integer

    ''' <summary>
    ''' Field initializers such as the Excel application and the student-number list have already
    ''' run when this body starts. Until InitializeComponent returns, every Friend WithEvents
    ''' control field is Nothing, so nothing may touch the controls before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
