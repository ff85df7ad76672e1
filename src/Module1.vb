' Holds program-wide public state (paired arrays, counters and test flags) that any code in the
' program can read and write.
Partial Module Module1

    Public Const ardim As Integer = 100

    Public lone As Integer, ltwo As Integer
    ''' <summary>
    ''' Visual Basic bounds are upper bounds, so each array holds ardim + 1 elements, indexed 0 to
    ''' 100.
    ''' </summary>
    Public one(ardim), two(ardim) As Object
    Public ione(ardim), itwo(ardim) As Long
    Public digl As Integer
    Public pow As Long
    ''' <summary>
    ''' Starts at 1, while the other Object fields start as Nothing.
    ''' </summary>
    Public longcalculation As Object = 1
    Public global_trace As Object
    Public frontback_test As Object
    Public iacalc As Long
    Public amax As Long
    Public str_amax As String
    Public GCD_array_test, GCD_array_test2 As Object
    Public Geta_mod2_Int_array_test As Object
    Public iError As Object

End Module
