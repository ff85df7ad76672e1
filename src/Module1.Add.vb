' Adds big integers stored as 1-based limb arrays in base pow, lowest limb first, each with its
' own length; the sign is kept on the top limb. Each routine copies its inputs into local buffers
' sized by ardim, zeroes one limb past the longest operand, and adds limb by limb, pushing each
' carry into the next cell. The whole buffer is then copied to padd and the used length to dladd,
' so padd must hold at least ardim+1 elements. The two-array routines first pick per-operand signs
' so that the same loop can also subtract. Trace printing runs only when global_trace is 1.
Imports System.Math

Partial Module Module1

    ''' <summary>
    ''' Adds the magnitude of a single Long to the magnitude of the array, so any signs on in1 or
    ''' in2 are dropped. For example, with pow = 10, in1 = {9,9} (99) and in2 = 5: limb 1 gives 14,
    ''' which stores 4 and carries 1. Limb 2 gives 10, which stores 0 and carries 1. The result is
    ''' {4,0,1} with dladd = 3.
    ''' </summary>
    Sub Add_Abs_C_Int_array(in1() As Long, lin1 As Integer, in2 As Long, padd() As Long, ByRef dladd As Integer)

        Dim ind1(ardim) As Long
        Dim in22 As Long
        Dim ar3(ardim) As Long
        Dim i As Integer
        Dim tre, quoz, [rem], i1, loop1, loop11, iprod As Object
        Dim re, im, din1, din2, ly1, ly2, ly11, ly22 As Object

        re = 0
        quoz = 0
        Dim flag, flag1, flag2, flag3 As Object
        Dim bflag, bflag1, bflag2, bflag3 As Object
        Dim iflag, iflag1, iflag2, iflag3 As Object
        'Input Add_Abs_array
        For i = 1 To lin1
            ind1(i) = in1(i)
        Next i
        in22 = in2
        ly1 = lin1
        iflag1 = 0
        If (global_trace = 1) Then
            iflag1 = 1
        End If
        If iflag1 = 1 Then
            Print_Int_array("Add_C_array p1", ind1, ly1)
        End If
        din1 = ly1
        If re > din1 Then din1 = re
        For i1 = 1 To din1 + 1
            ar3(i1) = 0
        Next i1
        ' in22 enters only at the lowest limb; each higher limb takes just its own magnitude plus
        ' the carry left in ar3(i1).
        For i1 = 1 To din1
            If i1 = 1 Then
                quoz = Abs(ind1(i1)) + Abs(in22) + ar3(i1)
            Else
                quoz = Abs(ind1(i1)) + ar3(i1)
            End If
            ' Int rounds down, so rem stays in 0 to pow-1 and quoz becomes the carry written into
            ' the next limb.
            tre = Int(quoz / pow)
            [rem] = quoz - tre * pow
            quoz = Int(quoz / pow)
            ar3(i1) = [rem]
            ar3(i1 + 1) = ar3(i1 + 1) + quoz
            If iflag1 = 1 Then
                Print_Int_array("Add_array p3", ar3, din1 + 1)
            End If
        Next i1

        ' After the loop, quoz holds the carry out of the top limb; a nonzero carry has already
        ' been stored in ar3(din1+1), so the length grows to include it.
        If (quoz > 0) Then din1 = din1 + 1
        If iflag1 = 1 Then
            Print_Int_array("Add_array p3", ar3, din1 + 1)
        End If

        For i = 0 To ardim
            padd(i) = ar3(i)
        Next i
        dladd = din1

    End Sub 'Add_Abs_C_Int_array


    ''' <summary>
    ''' Signed addition of two limb arrays; a negative top limb marks a negative number. The sign
    ''' choices let the limb loop compute either a sum or a difference of the magnitudes, and
    ''' add_sign is applied to the result's top limb at the end.
    ''' </summary>
    Sub Add_array(in1() As Object, lin1 As Object, in2() As Object, lin2 As Object, padd() As Object, ByRef dladd As Object)

        Dim ind1(ardim), ind2(ardim), ar3(ardim) As Object
        Dim in1_sign, in2_sign, add_sign As Object
        Dim i As Integer
        Dim tre, quoz, [rem], i1, loop1, loop11, iprod As Object
        Dim re, im, din1, din2, ly1, ly2, ly11, ly22 As Object

        Dim flag, flag1, flag2, flag3 As Object
        Dim bflag, bflag1, bflag2, bflag3 As Object
        Dim iflag, iflag1, iflag2, iflag3 As Object
        'Input Add_array
        For i1 = 1 To lin1
            ind1(i1) = in1(i1)
        Next i1
        For i1 = 1 To lin2
            ind2(i1) = in2(i1)
        Next i1
        ly1 = lin1
        ly2 = lin2
        iflag1 = 0
        If (global_trace = 1) Then
            iflag1 = 1
        End If
        in1_sign = 1
        in2_sign = 1
        add_sign = 1
        If (ind1(ly1) < 0) Then in1_sign = -1
        If (ind2(ly2) < 0) Then in2_sign = -1
        ' Both operands are negative: their magnitudes are added and the result is marked
        ' negative.
        If (in1_sign = -1 And in2_sign = -1) Then
            in1_sign = 1
            in2_sign = 1
            add_sign = -1
        End If
        ' Mixed signs: depending on the Test_Abs_array result, the operand signs are swapped and
        ' the result is flagged negative, so the loop subtracts the other way round.
        If (in1_sign = -1 And in2_sign = 1 And Test_Abs_array(ind1, ly1, ind2, ly2) = 1) Then
            in1_sign = 1
            in2_sign = -1
            add_sign = -1
        End If
        If (in1_sign = 1 And in2_sign = -1 And Test_Abs_array(ind1, ly1, ind2, ly2) = -1) Then
            in1_sign = -1
            in2_sign = 1
            add_sign = -1
        End If
        'Fall through follows to add the absolute value of two arrays

        If iflag1 = 1 Then
            Print_array("Add_array p1", ind1, ly1)
        End If
        If iflag1 = 1 Then
            Print_array("Add_array p2", ind2, ly2 + 1)
        End If

        din1 = ly1
        If ly2 > din1 Then din1 = ly2

        For i1 = 1 To din1 + 1
            ar3(i1) = 0
        Next i1

        For i1 = 1 To din1

            ' A negative quoz means a borrow. Int rounds toward minus infinity, so with pow = 10,
            ' a limb sum of -2 stores 8 and carries -1 into the next limb.
            quoz = in1_sign * Abs(ind1(i1)) + in2_sign * Abs(ind2(i1)) + ar3(i1)
            tre = Int(quoz / pow)
            [rem] = quoz - tre * pow
            quoz = Int(quoz / pow)
            ar3(i1) = [rem]
            ar3(i1 + 1) = ar3(i1 + 1) + quoz
            If iflag1 = 1 Then
                Print_array("Add_array p3", ar3, din1 + 1)
            End If


        Next i1


        ' Trims the length to the highest positive limb. If every limb is zero, no match is found
        ' and din1 keeps the full operand length.
        For i1 = din1 + 1 To 1 Step -1
            If ar3(i1) > 0 Then
                din1 = i1
                Exit For
            End If
        Next i1

        ' The sign is put back only on the top limb; all lower limbs stay nonnegative.
        ar3(din1) = Abs(ar3(din1)) * add_sign
        If iflag1 = 1 Then
            Print_array("Add_array p3", ar3, din1 + 1)
        End If

        For i = 0 To ardim
            padd(i) = ar3(i)
        Next i
        dladd = din1
    End Sub


    ''' <summary>
    ''' Same signed limb addition as Add_array, but with Long arrays and the Test_Abs_Int_array
    ''' comparison. Worked with pow = 10: for 13 = {3,1} plus -5 = {-5}, limb 1 is 3-5 = -2, which
    ''' stores 8 and borrows 1. Limb 2 is 1-1 = 0, so trimming leaves {8} and dladd = 1.
    ''' </summary>
    Sub Add_Int_array(in1() As Long, lin1 As Integer, in2() As Long, lin2 As Integer, padd() As Long, ByRef dladd As Integer)

        Dim ind1(ardim), ind2(ardim), ar3(ardim) As Long
        Dim in1_sign, in2_sign, add_sign As Object
        Dim i As Integer
        Dim tre, quoz, [rem], i1, loop1, loop11, iprod As Object
        Dim re, im, din1, din2, ly1, ly2, ly11, ly22 As Object

        Dim flag, flag1, flag2, flag3 As Integer
        Dim bflag, bflag1, bflag2, bflag3 As Integer
        Dim iflag, iflag1, iflag2, iflag3 As Object
        'Input Add_Int_array
        For i = 1 To lin1
            ind1(i) = in1(i)
        Next i
        For i = 1 To lin2
            ind2(i) = in2(i)
        Next i
        ly1 = lin1
        ly2 = lin2
        iflag1 = 0
        If (global_trace = 1) Then
            iflag1 = 1
        End If
        in1_sign = 1
        in2_sign = 1
        add_sign = 1
        If ind1(ly1) < 0 Then in1_sign = -1
        If ind2(ly2) < 0 Then in2_sign = -1
        If in1_sign = -1 And in2_sign = -1 Then
            in1_sign = 1
            in2_sign = 1
            add_sign = -1
        End If
        If in1_sign = -1 And in2_sign = 1 And Test_Abs_Int_array(ind1, ly1, ind2, ly2) = 1 Then
            in1_sign = 1
            in2_sign = -1
            add_sign = -1
        End If
        ' This is the mirror of the case above, for a positive first operand and a negative second
        ' one.
        If in1_sign = 1 And in2_sign = -1 And Test_Abs_Int_array(ind1, ly1, ind2, ly2) = -1 Then
            in1_sign = -1
            in2_sign = 1
            add_sign = -1
        End If
        'Fall through follows to add the absolute value of two arrays

        If iflag1 = 1 Then
            Print_Int_array("Add_array p1", ind1, ly1)
        End If
        If iflag1 = 1 Then
            Print_Int_array("Add_array p2", ind2, ly2 + 1)
        End If

        din1 = ly1
        If ly2 > din1 Then din1 = ly2

        For i1 = 1 To din1 + 1
            ar3(i1) = 0
        Next i1

        For i1 = 1 To din1

            quoz = in1_sign * Abs(ind1(i1)) + in2_sign * Abs(ind2(i1)) + ar3(i1)
            tre = Int(quoz / pow)
            [rem] = quoz - tre * pow
            quoz = Int(quoz / pow)
            ar3(i1) = [rem]
            ar3(i1 + 1) = ar3(i1 + 1) + quoz
            If iflag1 = 1 Then
                Print_Int_array("Add_array p3", ar3, din1 + 1)
            End If


        Next i1


        ' The scan starts at din1+1 so that a carry out of the top limb is kept in the length.
        For i1 = din1 + 1 To 1 Step -1
            If ar3(i1) > 0 Then
                din1 = i1
                Exit For
            End If
        Next i1

        ' Abs then add_sign leaves a positive top limb unchanged when add_sign is 1, and negates
        ' it when add_sign is -1.
        ar3(din1) = Abs(ar3(din1)) * add_sign
        If iflag1 = 1 Then
            Print_Int_array("Add_array p3", ar3, din1 + 1)
        End If

        ' The full buffer, including index 0 and the cells past dladd, is copied, so padd needs
        ' ardim+1 elements.
        For i = 0 To ardim
            padd(i) = ar3(i)
        Next i
        dladd = din1
    End Sub

End Module
