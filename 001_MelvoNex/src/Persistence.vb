''' <summary>
''' Fades a display accumulation grid. DispArray holds a count per column (0 to 480) and per level
''' (0 to 255), and DispCount holds one value per column. Both routines multiply levels 1 to 254 and
''' the column value by factor, for every horstep-th column from startsoftsample to endsoftsample.
''' Levels 0 and 255 are left as they are, and the column bounds must stay within 0 to 480.
''' </summary>
Module persistence
    Public DispArray(480, 255) As Integer
    Public DispCount(480) As Integer
    Public BodyOfRastrL() As Int32
    Public BodyOfRastrI() As Int16
    Public BodyOfRastrB() As Byte
    Sub singlepersistence(ByRef startsoftsample As Integer, ByRef endsoftsample As Integer, ByRef horstep As Integer, ByRef factor As Single)
        Dim sample As Integer
        Dim level As Byte
        For sample = startsoftsample To endsoftsample Step horstep
            For level = 1 To 254
                If DispArray(sample, level) > 0 Then
                    ' Implicit Single-to-Integer conversion rounds, so with factor 0.6 a
                    ' count of 1 becomes 0.6, rounds back to 1 and never fades to zero.
                    DispArray(sample, level) = factor * DispArray(sample, level)

                End If


            Next
            DispCount(sample) = factor * DispCount(sample)
        Next
    End Sub
    Sub integerpersistence(ByRef startsoftsample As Integer, ByRef endsoftsample As Integer, ByRef horstep As Integer, ByRef factor As Single)
        Dim sample As Integer
        Dim level As Byte
        For sample = startsoftsample To endsoftsample Step horstep
            For level = 1 To 254
                If DispArray(sample, level) > 0 Then
                    ' Int floors the product, so a count of 1 with factor 0.6 becomes 0 and the
                    ' cell clears.
                    DispArray(sample, level) = Int(factor * DispArray(sample, level))

                End If
            Next
            ' The column value is still rounded here, not floored like the levels above it.
            DispCount(sample) = factor * DispCount(sample)
        Next
    End Sub


End Module
