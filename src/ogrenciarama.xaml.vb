Imports System.Data.OleDb
Imports System.Threading
Imports System.Windows.Threading
Imports System.Windows
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.IO.Packaging

Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    Dim b As Integer = 0
    Dim c As Integer = 0
    Dim Timer2 As DispatcherTimer
    Dim Timer3 As DispatcherTimer
    Dim barartisi As Double = 0
    ''' <summary>
    ''' Each window starts its own Excel instance through COM interop with its first export, so a
    ''' window closed without one starts none.
    ''' </summary>
    Dim xluygulama As Excel.Application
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
    ''' Field initializers such as the student-number list have already run when this body starts.
    ''' Until InitializeComponent returns, every Friend WithEvents control field is Nothing, so
    ''' nothing may touch the controls before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
