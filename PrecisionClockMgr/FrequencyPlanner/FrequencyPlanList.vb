Imports System.Globalization

Namespace FrequencyPlanner
    ''' <summary>The plans a planner found, in the planner's order.</summary>
    Public Class FrequencyPlanList(Of T)
        Protected _plans As List(Of T)

        Friend Sub New(ByVal plans As IEnumerable(Of T))
            ' Enumerates the planner's sequence once into a list of its own, so a sorted query is
            ' evaluated here and later reads see a fixed order.
            _plans = New List(Of T)(plans)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return _plans.Count
            End Get
        End Property

        Public Function Item(ByVal index As Integer) As T
            Return _plans(index)
        End Function

        ''' <summary>One header line, then one line for each plan, numbered from 1.</summary>
        Protected Sub WriteCSV(ByVal path As String, ByVal header As String, ByVal cells As Func(Of T, Object()))
            ' Overwrites any existing file at path; Using closes it even if writing fails.
            Using w As New IO.StreamWriter(path)
                ' The "Row" header heads the number that each line starts with.
                w.WriteLine("Row," & header)
                For i As Integer = 0 To _plans.Count - 1
                    Dim line As String = (i + 1).ToString
                    For Each c As Object In cells(_plans(i))
                        ' Invariant culture keeps a period as the decimal mark, so a comma from
                        ' the local culture cannot split a number into two columns.
                        line &= "," & Convert.ToString(c, CultureInfo.InvariantCulture)
                    Next
                    w.WriteLine(line)
                Next
            End Using
        End Sub
    End Class
End Namespace
