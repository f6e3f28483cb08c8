Public Class NaturalComparerException
    Inherits Exception
    Public Sub New(msg As String)
        MyBase.New(msg)
    End Sub
End Class

<Flags>
Public Enum NaturalComparerOptions
    ''' <summary>
    ''' These are bit flags combined with Or. Default equals None, so it turns no option on.
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Parse roman numbers.
    ''' Works different from order of arguments in Compare method.
    ''' </summary>
    RomanNumbers = 1

    ''' <summary>
    ''' Default behaviour.
    ''' </summary>
    [Default] = None
End Enum

''' <summary>
''' Compares text so that runs of digits compare as numbers: "P2" sorts before "P10" and "P100".
''' The text between the digit runs compares as text, ignoring case.
''' </summary>
Public Class NaturalComparer
    Implements IComparer(Of String)

    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
        Dim ix As Integer = 0
        Dim iy As Integer = 0
        Do While ix < x.Length AndAlso iy < y.Length
            Dim IsDigitX As Boolean = Char.IsDigit(x(ix))
            Dim PartX As String = Get_Run(x, ix, IsDigitX)
            Dim PartY As String = Get_Run(y, iy, Char.IsDigit(y(iy)))
            Dim Result As Integer
            If IsDigitX AndAlso Char.IsDigit(PartY(0)) Then
                ' Leading zeros aside, the longer run of digits is the larger number.
                PartX = PartX.TrimStart("0"c)
                PartY = PartY.TrimStart("0"c)
                Result = PartX.Length.CompareTo(PartY.Length)
                If Result = 0 Then Result = String.CompareOrdinal(PartX, PartY)
            Else
                Result = String.Compare(PartX, PartY, StringComparison.CurrentCultureIgnoreCase)
            End If
            If Result <> 0 Then Return Result
        Loop
        Return (x.Length - ix).CompareTo(y.Length - iy)
    End Function

    ''' <summary>Returns the run of digits, or of other characters, that starts at Index, and moves Index past it.</summary>
    Private Function Get_Run(Source As String, ByRef Index As Integer, IsDigit As Boolean) As String
        Dim Start As Integer = Index
        Do While Index < Source.Length AndAlso Char.IsDigit(Source(Index)) = IsDigit
            Index += 1
        Loop
        Return Source.Substring(Start, Index - Start)
    End Function
End Class
