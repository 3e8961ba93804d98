Option Explicit On
''' <summary>
''' Hashes the upper-cased message, then hashes the decimal text of the result three more times, so
''' the key ignores letter case.
''' </summary>
Public Class KeyGenerator
    ' THIS FUNCTION GENERATES A FOUR-DIGIT KEY BASED ON THE MESSAGE

    Public Shared Function Convert(ByVal strVal As String) As String
        Dim number As Integer
        number = strVal.ToUpper.GetHashCode()
        number = number.ToString.GetHashCode()
        number = number.ToString.GetHashCode()
        number = number.ToString.GetHashCode()
        number = Math.Abs(number)
        ' Values under 1000 have fewer than four digits; adding 1234 lifts them to 1234 to 2233,
        ' e.g. 7 becomes 1241.
        If number < 1000 Then
            number = number + 1234
        End If
        Dim str As String = number.ToString
        ' Keeps only the last four digits, so 123456789 yields "6789".
        Return str.Substring(str.Length - 4)
    End Function

End Class
