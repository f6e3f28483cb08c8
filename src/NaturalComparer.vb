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
