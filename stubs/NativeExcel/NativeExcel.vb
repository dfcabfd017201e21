' STAND-IN: a small replacement for the NativeExcel workbook library, which no package registry
' serves. It keeps only the members the add-in calls and hands the real work on to NPOI, so that
' SaveAs writes a real .xls workbook.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace NativeExcel

    Public Interface IWorkbook
        ReadOnly Property Worksheets() As IWorksheets
        Sub SaveAs(ByVal FileName As String)
    End Interface

    Public Interface IWorksheets
        Function Add() As IWorksheet
    End Interface

    Public Interface IWorksheet
        Property Name() As String
        ''' <summary>
        ''' Row and column count from 1, as in Excel.
        ''' </summary>
        ReadOnly Property Cells(ByVal Row As Integer, ByVal Column As Integer) As IRange
    End Interface

    Public Interface IRange
        Property Value() As Object
        Property NumberFormat() As String
    End Interface

    Public Class Factory
        Public Shared Function CreateWorkbook() As IWorkbook
            Return New Workbook
        End Function
    End Class

    Friend Class Workbook
        Implements IWorkbook, IWorksheets
        Friend ReadOnly Book As New HSSFWorkbook

        Public ReadOnly Property Worksheets() As IWorksheets Implements IWorkbook.Worksheets
            Get
                Return Me
            End Get
        End Property

        Public Function Add() As IWorksheet Implements IWorksheets.Add
            Return New Worksheet(Me, Book.CreateSheet())
        End Function

        Public Sub SaveAs(ByVal FileName As String) Implements IWorkbook.SaveAs
            Using Stream As New FileStream(FileName, FileMode.Create, FileAccess.Write)
                Book.Write(Stream)
            End Using
        End Sub
    End Class

    Friend Class Worksheet
        Implements IWorksheet
        Private ReadOnly Owner As Workbook
        Private ReadOnly Sheet As ISheet

        Friend Sub New(ByVal iOwner As Workbook, ByVal iSheet As ISheet)
            Owner = iOwner
            Sheet = iSheet
        End Sub

        Public Property Name() As String Implements IWorksheet.Name
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                Owner.Book.SetSheetName(Owner.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        Public ReadOnly Property Cells(ByVal Row As Integer, ByVal Column As Integer) As IRange Implements IWorksheet.Cells
            Get
                Dim SheetRow As IRow = If(Sheet.GetRow(Row - 1), Sheet.CreateRow(Row - 1))
                Return New Range(Owner, If(SheetRow.GetCell(Column - 1), SheetRow.CreateCell(Column - 1)))
            End Get
        End Property
    End Class

    Friend Class Range
        Implements IRange
        Private ReadOnly Owner As Workbook
        Private ReadOnly Cell As ICell

        Friend Sub New(ByVal iOwner As Workbook, ByVal iCell As ICell)
            Owner = iOwner
            Cell = iCell
        End Sub

        ''' <summary>
        ''' Numbers are stored as numbers, everything else as text.
        ''' </summary>
        Public Property Value() As Object Implements IRange.Value
            Get
                If Cell.CellType = CellType.Numeric Then Return Cell.NumericCellValue
                Return Cell.StringCellValue
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String OrElse value Is Nothing Then
                    Cell.SetCellValue(CStr(value))
                Else
                    Cell.SetCellValue(CDbl(value))
                End If
            End Set
        End Property

        Public Property NumberFormat() As String Implements IRange.NumberFormat
            Get
                Return Cell.CellStyle.GetDataFormatString()
            End Get
            Set(ByVal value As String)
                Dim Style As ICellStyle = Owner.Book.CreateCellStyle()
                Style.DataFormat = Owner.Book.CreateDataFormat().GetFormat(value)
                Cell.CellStyle = Style
            End Set
        End Property
    End Class

End Namespace
