' Stand-in for Excel's interop assembly: there is no Excel and no COM here. It keeps the cells it is
' given on its sheet and writes each value set, with its row and column, to standard output.

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Public Function Add() As Workbook
            Return New Workbook
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly sheets As New List(Of Worksheet) From {New Worksheet}

        ' Sheets are numbered from 1.
        Public ReadOnly Property Worksheets(ByVal index As Integer) As Worksheet
            Get
                Return sheets(index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        ' Values by row and column.
        Friend ReadOnly Values As New Dictionary(Of Tuple(Of Integer, Integer), Object)

        ' The whole sheet.
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 0, 0)
            End Get
        End Property

        ' A row range such as "1:1".
        Public ReadOnly Property Rows(ByVal address As String) As Range
            Get
                Return New Range(Me, CInt(address.Split(":"c)(0)), 0)
            End Get
        End Property
    End Class

    ' A cell, a row (column 0) or the whole sheet (row and column 0).
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly row As Integer
        Private ReadOnly column As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer)
            Me.sheet = sheet
            Me.row = row
            Me.column = column
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Return New Range(sheet, row, column)
            End Get
        End Property

        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                sheet.Values(Tuple.Create(row, column)) = value
                Console.WriteLine("Excel cell R" & row & "C" & column & " = " & Convert.ToString(value))
            End Set
        End Property

        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property EntireColumn As Range
            Get
                Return Me
            End Get
        End Property

        Public Sub [Select]()
        End Sub

        ' Clears the sheet: the export deletes only the whole sheet's cells.
        Public Sub Delete()
            sheet.Values.Clear()
        End Sub

        ' Column widths are not kept.
        Public Sub AutoFit()
        End Sub
    End Class

    Public Class Font
        Public Property FontStyle As String
        Public Property Size As Double
    End Class

End Namespace
