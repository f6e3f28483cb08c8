''' <summary>
''' Supplies helpers for owner-drawn lists and for statistics. ListItem pairs a value with fore and
''' back colours that DrawItem paints. ListViewColumnSorter orders ListView rows by the text of one
''' column through NaturalComparer, using column and order state set through its properties. MathLib
''' sorts arrays and computes median, deviation, RMS, central-moment sums and interpolated
''' percentiles. Compute_Skewness and Compute_Kurtosis take the sums returned by Compute_SumDiff_3rd
''' and Compute_SumDiff_4th, together with a deviation such as Compute_Stdev gives.
''' </summary>
Public Class ListItem
    Public Sub New(ByVal Value As Object, ByVal ForeColor As Color, ByVal BackColor As Color)
        Me.Value = Value
        Me.ForeColor = ForeColor
        Me.BackColor = BackColor
    End Sub

    Public Property Value As Object = Nothing
    Public Property ForeColor As Color = Color.Black
    Public Property BackColor As Color = Color.White

    Public Overrides Function ToString() As String
        ' The text that DrawItem draws for the item comes from Value.
        Return Value.ToString()
    End Function
End Class

Public Class ListViewColumnSorter
    Implements IComparer

    ' Specifies the column to be sorted
    Private ColumnToSort As Integer = 0

    ' Specifies the order in which to sort(Ascending, Descending, None)
    Private OrderOfSort As SortOrder = SortOrder.None
    ''' <summary>
    ''' Digit runs compare as numbers, so "Item2" sorts before "Item10" when ascending.
    ''' </summary>
    Private ReadOnly ObjectCompare As New NaturalComparer

    ' Return the result of the comparison: "<0" if ListViewItem X is less than ListViewItem Y
    '; "0" if they are equal; or ">0" if ListViewItem X is greater than ListViewItem Y.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Only ListViewItem rows are accepted; any other object makes CType throw
        ' InvalidCastException.
        Dim Row1 As ListViewItem = CType(x, ListViewItem)
        Dim Row2 As ListViewItem = CType(y, ListViewItem)

        'Compare the two items
        Dim CompareResult = ObjectCompare.Compare(Row1.SubItems(ColumnToSort).Text, Row2.SubItems(ColumnToSort).Text)

        If OrderOfSort = SortOrder.Ascending Then 'Ascending sort
            Return CompareResult
        ElseIf OrderOfSort = SortOrder.Descending Then 'Descending sort is selected, return negative result of compare operation
            ' Negating reverses the order: a negative result for "P2" against "P10" becomes
            ' positive, so "P10" comes first.
            Return (-CompareResult)
        Else 'Return '0' to indicate they are equal
            ' With SortOrder.None every pair compares equal, so a sort applies no ordering.
            Return 0
        End If
    End Function
    ' Gets or sets the number of the column to be sorted
    Public Property SortColumn() As Integer
        Set(value As Integer)
            ' A new column affects only later Compare calls; nothing is re-sorted here.
            ColumnToSort = value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    ' Gets or sets the order of sort 
    Public Property Order() As SortOrder
        Set(value As SortOrder)
            OrderOfSort = value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property
End Class

#Region "Math Lib Process"
Public Class MathLib
    Public Function SortNumberArray(ByVal SrcArray() As Double) As Double()
        ' Array.Sort reorders the caller's array in place, and the same array is returned.
        Array.Sort(SrcArray)
        Return SrcArray
    End Function

    Public Function Compute_Median_Of_UnsortedNumbers(ByVal SrcArray() As Double) As Double
        ' Sorting here also reorders the caller's array.
        Array.Sort(SrcArray)

        Dim size As Integer = SrcArray.Length
        If size = 0 Then
            Return 0
        ElseIf size Mod 2 = 0 Then
            ' Even count averages the two middle values: {4,1,3,2} sorts to {1,2,3,4}, and indexes
            ' 1 and 2 give 2.5.
            Return (SrcArray((size / 2) - 1) + SrcArray(size / 2)) / 2.0
        Else
            ' Odd count takes the middle value: size 5 gives index 2.
            Return SrcArray(size \ 2)
        End If

    End Function

    '=NORMSDIST([Z_Score]-[Threshold])
    '=STDEV(Shadow_Part Of Z_Score Column)
    '=AVERAGE(Shadow_Part Of Z_Score Column)
    Public Function Compute_Stdev(ByRef NumberArray() As Double, Mean As Double) As Double
        Dim SumOf_Squared = NumberArray.Sum(Function(x) (x - Mean) ^ 2)
        ' The sum is divided by N minus 1, giving the sample deviation: {2,4} with mean 3 gives
        ' sqrt(2/1), about 1.414.
        Dim Stdev = Math.Sqrt(SumOf_Squared / (NumberArray.Length - 1))
        Return Stdev
    End Function

    Public Function Compute_RMS(ByRef NumberArray() As Double) As Double
        Dim N As Integer = NumberArray.Length
        ' Example: {3,4} gives (9+16)/2 = 12.5, and the root is about 3.536.
        Dim MeanSquare = NumberArray.Sum(Function(x) x * x) / N
        Dim RMS = Math.Sqrt(MeanSquare)
        Return RMS
    End Function

    Public Function Compute_SumDiff_3rd(ByRef NumberArray() As Double, Mean As Double) As Double
        Dim result As Double = 0.0
        Dim MaxIndex As Integer = NumberArray.GetUpperBound(0)
        Dim SrcValue As Double
        For ith = 0 To MaxIndex
            SrcValue = NumberArray(ith) - Mean
            result += SrcValue ^ 3
        Next
        Return result
    End Function

    Public Function Compute_SumDiff_4th(ByRef NumberArray() As Double, Mean As Double) As Double
        Dim result As Double = 0.0
        Dim MaxIndex As Integer = NumberArray.GetUpperBound(0)
        Dim SrcValue As Double
        For ith = 0 To MaxIndex
            SrcValue = NumberArray(ith) - Mean
            result += SrcValue ^ 4
        Next
        Return result
    End Function

    Public Function Compute_Skewness(N As Long, Stdev As Double, Stat_SumDiff_3rd As Double) As Double
        ' This is the adjusted sample skewness, N/((N-1)(N-2)) times the sum of cubed deviations
        ' over the cubed deviation.
        Dim Skewness_Numerator_3rd = Stat_SumDiff_3rd / (Stdev ^ 3)
        Dim Skewness = (N / ((N - 1) * (N - 2))) * Skewness_Numerator_3rd
        Return Skewness
    End Function

    Public Function Compute_Kurtosis(N As Long, Stdev As Double, Stat_SumDiff_4th As Double) As Double
        Dim Kurtosis_Numerator_4th = Stat_SumDiff_4th / (Stdev ^ 4)
        ' This is the sample excess kurtosis, a scaled fourth-moment term minus
        ' 3(N-1)²/((N-2)(N-3)).
        Dim kurtosis = ((N * (N + 1)) / ((N - 1) * (N - 2) * (N - 3))) * Kurtosis_Numerator_4th - (3 * ((N - 1) ^ 2) / ((N - 2) * (N - 3)))
        Return kurtosis
    End Function

    Public Function Compute_Percentile_From_SortedNumbers(ByVal sequenceSorted As Double(), ByVal excelPercentile As Double) As Double
        'Reference: Excel percentile.exe at https://stackoverflow.com/questions/14968066/excel-percentile-c-sharp-equivalent
        Dim n = sequenceSorted.Length
        ' The rank interpolates between neighbours: n=5 and 0.3 give rank 1.2, low 1, fraction
        ' 0.2, and a result of 0.8·s(1)+0.2·s(2).
        Dim rank As Double = (n - 1) * excelPercentile
        If rank = 0 Then
            Return sequenceSorted(0)
        End If
        If rank = n Then
            Return sequenceSorted(n - 1)
        End If
        Dim low As Integer = CInt(Math.Floor(rank))
        Dim fraction As Double = rank - low
        ' At percentile 1, low is the last index, so the final line returns the largest value.
        If (low + 1) < n Then
            Return (sequenceSorted(low) * (1 - fraction)) + (sequenceSorted(low + 1) * fraction)
        End If
        Return sequenceSorted(low)
    End Function
End Class
#End Region
