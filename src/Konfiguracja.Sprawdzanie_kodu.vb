' Checks that the first four characters of a PIN code are each the digits 0 to 9, returning the
' string "ok" or "err".
Partial Public Class Konfiguracja
    Inherits Form

    'Sprawdzanie, czy kod PIN jest 4-cyfrowy
    Public Function Sprawdzanie_kodu(ByVal KodPIN)
        ' Errors raised while the checks run are not thrown to the caller.
        On Error Resume Next
        ' Each of the four blocks checks one position. An empty Then branch means a digit passes,
        ' and anything else returns "err" at once; for "12a4" the third block stops.
        If Mid(KodPIN, 1, 1) = "0" Or Mid(KodPIN, 1, 1) = "1" Or Mid(KodPIN, 1, 1) = "2" Or Mid(KodPIN, 1, 1) = "3" Or Mid(KodPIN, 1, 1) = "4" Or _
        Mid(KodPIN, 1, 1) = "5" Or Mid(KodPIN, 1, 1) = "6" Or Mid(KodPIN, 1, 1) = "7" Or Mid(KodPIN, 1, 1) = "8" Or Mid(KodPIN, 1, 1) = "9" Then
        Else
            ' Mid returns an empty string past the end, so input shorter than four characters,
            ' such as "123", fails at the first missing position.
            Sprawdzanie_kodu = "err"
            Exit Function
        End If
        If Mid(KodPIN, 2, 1) = "0" Or Mid(KodPIN, 2, 1) = "1" Or Mid(KodPIN, 2, 1) = "2" Or Mid(KodPIN, 2, 1) = "3" Or Mid(KodPIN, 2, 1) = "4" Or _
        Mid(KodPIN, 2, 1) = "5" Or Mid(KodPIN, 2, 1) = "6" Or Mid(KodPIN, 2, 1) = "7" Or Mid(KodPIN, 2, 1) = "8" Or Mid(KodPIN, 2, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If
        If Mid(KodPIN, 3, 1) = "0" Or Mid(KodPIN, 3, 1) = "1" Or Mid(KodPIN, 3, 1) = "2" Or Mid(KodPIN, 3, 1) = "3" Or Mid(KodPIN, 3, 1) = "4" Or _
        Mid(KodPIN, 3, 1) = "5" Or Mid(KodPIN, 3, 1) = "6" Or Mid(KodPIN, 3, 1) = "7" Or Mid(KodPIN, 3, 1) = "8" Or Mid(KodPIN, 3, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If
        If Mid(KodPIN, 4, 1) = "0" Or Mid(KodPIN, 4, 1) = "1" Or Mid(KodPIN, 4, 1) = "2" Or Mid(KodPIN, 4, 1) = "3" Or Mid(KodPIN, 4, 1) = "4" Or _
        Mid(KodPIN, 4, 1) = "5" Or Mid(KodPIN, 4, 1) = "6" Or Mid(KodPIN, 4, 1) = "7" Or Mid(KodPIN, 4, 1) = "8" Or Mid(KodPIN, 4, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If
        ' Only the first four characters are inspected, so "12345" also returns "ok".
        Sprawdzanie_kodu = "ok"
    End Function

End Class
