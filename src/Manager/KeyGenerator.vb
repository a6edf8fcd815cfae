' Turns a serial into a numeric key with one fixed formula.
Namespace Manager
    Public Class KeyGenerator

        Public Function GenerateKey(serial As Long) As Long

            Dim iter As Long = serial

            ' Serial 4 gives 16 + 13.25 + 113 = 142.25, returned as 142; serial 0 makes the sum
            ' infinite, so the Long conversion fails.
            Return iter * iter + 53.0 / iter + 113 * (iter / 4.0)

        End Function

    End Class

End Namespace
