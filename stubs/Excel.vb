' Plain stand-in for Microsoft Excel, a host program that does not exist here: workbooks of
' worksheets whose cells are kept and written, each sheet to a CSV file whose path is printed, so
' that what the program put there can be read.

Namespace Excel

    Public Class Application
        Public Visible As Boolean
        Public ReadOnly Workbooks As New Workbooks

        Public Sub New()
            RunningObjects.Running("Excel.Application") = Me
        End Sub
    End Class

    Public Class Workbooks
        Private iBooks As Integer

        Public Function Add() As Workbook
            Dim wb As New Workbook
            iBooks += 1
            wb.Sheets.Add(New Worksheet With {.Name = "Sheet1", .sFile = IO.Path.Combine(IO.Path.GetTempPath(), "Book" & iBooks & "_Sheet")})
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend Sheets As New List(Of Worksheet)

        ''' <summary>
        ''' By position from 1.
        ''' </summary>
        Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
            Get
                Return Sheets(Index - 1)
            End Get
        End Property
    End Class

    Public Class Column
        Public ColumnWidth As Double
    End Class

    Public Class Worksheet
        Public Name As String
        Friend sFile As String
        Private ReadOnly oCells As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, Object))

        Public ReadOnly Property Columns(ByVal sColumn As String) As Column
            Get
                Return New Column
            End Get
        End Property

        ''' <summary>
        ''' Setting a cell writes the sheet to its CSV file again.
        ''' </summary>
        Public Property Cells(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Get
                If oCells.ContainsKey(iRow) AndAlso oCells(iRow).ContainsKey(iCol) Then Return oCells(iRow)(iCol)
                Return Nothing
            End Get
            Set(ByVal value As Object)
                If Not oCells.ContainsKey(iRow) Then oCells(iRow) = New SortedDictionary(Of Integer, Object)
                oCells(iRow)(iCol) = value
                Dim sLines As New List(Of String)
                For Each iR As Integer In oCells.Keys
                    Dim sCells As New List(Of String)
                    For iC As Integer = 1 To oCells(iR).Keys.Max()
                        sCells.Add("""" & Replace(CStr(Cells(iR, iC)), """", """""") & """")
                    Next
                    sLines.Add(String.Join(",", sCells))
                Next
                Dim sCsvFile As String = sFile & "_" & Name & ".csv"
                Console.WriteLine("Excel: sheet " & Name & " in " & sCsvFile)
                IO.File.WriteAllLines(sCsvFile, sLines)
            End Set
        End Property
    End Class

End Namespace
