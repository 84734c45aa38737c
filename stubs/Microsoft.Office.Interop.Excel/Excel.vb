' Stand-in for Excel's interop library (Microsoft.Office.Interop.Excel), not Excel itself. It has
' only the members the program calls, and works on the real .xlsx files through ClosedXML.
' Setting Application.Visible to True, where Excel would show its workbooks, saves each workbook
' it holds to the file it was opened from and lets go of it.
Imports ClosedXML.Excel

Public Enum XlSheetVisibility
    xlSheetHidden = 0
    xlSheetVisible = -1
    xlSheetVeryHidden = 2
End Enum

Public Class Application
    Friend kitaplar As New List(Of Workbook)

    Public ReadOnly Property Workbooks As New Workbooks(Me)
    Public Property ActiveWorkbook As Workbook

    Public WriteOnly Property Visible As Boolean
        Set(value As Boolean)
            If value Then
                For Each kitap In kitaplar
                    kitap.xl.Save()
                Next
                kitaplar.Clear()
            End If
        End Set
    End Property
End Class

Public Class Workbooks
    Private ReadOnly uygulama As Application

    Friend Sub New(uygulama As Application)
        Me.uygulama = uygulama
    End Sub

    ''' <summary>
    ''' Reads the file. A workbook already held for the same file is dropped, so that only the
    ''' newest copy of it is saved.
    ''' </summary>
    Public Function Open(Filename As String) As Workbook
        Dim kitap As New Workbook(uygulama, New XLWorkbook(Filename), IO.Path.GetFullPath(Filename))
        uygulama.kitaplar.RemoveAll(Function(k) String.Equals(k.yol, kitap.yol, StringComparison.OrdinalIgnoreCase))
        uygulama.kitaplar.Add(kitap)
        uygulama.ActiveWorkbook = kitap
        Return kitap
    End Function
End Class

Public Class Workbook
    Friend ReadOnly uygulama As Application
    Friend ReadOnly xl As XLWorkbook
    Friend ReadOnly yol As String

    Friend Sub New(uygulama As Application, xl As XLWorkbook, yol As String)
        Me.uygulama = uygulama
        Me.xl = xl
        Me.yol = yol
    End Sub

    Public ReadOnly Property Sheets As New Sheets(Me)
    Public ReadOnly Property Worksheets As Sheets
        Get
            Return Sheets
        End Get
    End Property
End Class

Public Class Sheets
    Private ReadOnly kitap As Workbook

    Friend Sub New(kitap As Workbook)
        Me.kitap = kitap
    End Sub

    ''' <summary>
    ''' A sheet by its name or by its 1-based position.
    ''' </summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Return New Worksheet(kitap, kitap.xl.Worksheet(CStr(Index)))
            End If
            Return New Worksheet(kitap, kitap.xl.Worksheet(CInt(Index)))
        End Get
    End Property
End Class

Public Class Worksheet
    Private ReadOnly kitap As Workbook
    Private ReadOnly sayfa As IXLWorksheet

    Friend Sub New(kitap As Workbook, sayfa As IXLWorksheet)
        Me.kitap = kitap
        Me.sayfa = sayfa
    End Sub

    Public WriteOnly Property Name As String
        Set(value As String)
            sayfa.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Writes a String, an Integer or a Double. NaN and infinities become an error value, as Excel
    ''' shows them.
    ''' </summary>
    Public WriteOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Object
        Set(value As Object)
            Dim hucre As IXLCell = sayfa.Cell(RowIndex, ColumnIndex)
            If value Is Nothing OrElse TypeOf value Is String Then
                hucre.Value = If(CStr(value), "")
            Else
                Dim sayi As Double = CDbl(value)
                If Double.IsNaN(sayi) OrElse Double.IsInfinity(sayi) Then
                    hucre.Value = XLError.DivisionByZero
                Else
                    hucre.Value = sayi
                End If
            End If
        End Set
    End Property

    Public WriteOnly Property Visible As XlSheetVisibility
        Set(value As XlSheetVisibility)
            Select Case value
                Case XlSheetVisibility.xlSheetHidden
                    sayfa.Visibility = XLWorksheetVisibility.Hidden
                Case XlSheetVisibility.xlSheetVeryHidden
                    sayfa.Visibility = XLWorksheetVisibility.VeryHidden
                Case Else
                    sayfa.Visibility = XLWorksheetVisibility.Visible
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Puts a copy of this sheet right before Before or right after After, in that sheet's
    ''' workbook, names it as Excel does ("Sayfa1 (2)") and makes it the active sheet and that
    ''' workbook the active one.
    ''' </summary>
    Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
        Dim hedef As Worksheet = If(TryCast(After, Worksheet), TryCast(Before, Worksheet))
        Dim sira As Integer = hedef.sayfa.Position + If(TypeOf After Is Worksheet, 1, 0)
        Dim n As Integer = 2
        Dim yeniad As String
        Do
            Dim ek As String = " (" & n & ")"
            yeniad = Left(sayfa.Name, 31 - ek.Length) & ek
            n += 1
        Loop While hedef.kitap.xl.Worksheets.Contains(yeniad)
        Dim kopya As IXLWorksheet = sayfa.CopyTo(hedef.kitap.xl, yeniad)
        kopya.Position = sira
        kopya.SetTabActive()
        hedef.kitap.uygulama.ActiveWorkbook = hedef.kitap
    End Sub
End Class
