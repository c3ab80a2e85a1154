''' <summary>
''' Turns values into text for XML: dates become yyyy-MM-dd, strings get the five markup characters
''' escaped as entities, and numbers are rounded and written with a dot as the decimal separator.
''' The functions share no state and can be called in any order.
''' </summary>
Module xml
    Public Function xDate(ByVal d As Object) As String

        If d.GetType.Name = "Date" Or d.GetType.Name = "DateTime" Then
            Return Format(CDate(d), "yyyy-MM-dd")
        ElseIf d.GetType.Name = "String" Then
            Dim s As String = CStr(d)
            ' All separators become dots, so the checks below only have to look for a dot. Replace
            ' gives Nothing for an empty text, so the lengths are read with Len.
            s = Replace(s, "/", ".")
            s = Replace(s, "-", ".")
            s = Replace(s, "\", ".")
            ' Lengths 10 or 11 hold a date only; 19 holds a date with a time, whose time part is
            ' ignored. For example, "2024/03/15" becomes "2024.03.15" and then "2024-03-15".
            If Len(s) = 10 Or Len(s) = 11 Then

                If Mid(s, 5, 1) = "." Then 'éééé.hh.nn
                    Return Format(New Date(CInt(Mid(s, 1, 4)), CInt(Mid(s, 6, 2)), CInt(Mid(s, 9, 2))), "yyyy-MM-dd")
                Else
                    ' With no dot at position 5 the text is read month first, so "03-15-2024"
                    ' gives 2024-03-15.
                    Return Format(New Date(CInt(Mid(s, 7, 4)), CInt(Mid(s, 1, 2)), CInt(Mid(s, 4, 2))), "yyyy-MM-dd")
                End If

            ElseIf Len(s) = 19 Then
                If Mid(s, 5, 1) = "." Then 'éééé.hh.nn
                    Return Format(New Date(CInt(Mid(s, 1, 4)), CInt(Mid(s, 6, 2)), CInt(Mid(s, 9, 2))), "yyyy-MM-dd")
                Else
                    Return Format(New Date(CInt(Mid(s, 7, 4)), CInt(Mid(s, 1, 2)), CInt(Mid(s, 4, 2))), "yyyy-MM-dd")
                End If
            End If

        End If

        ' Any other type or length gives an empty string.
        Return ""

    End Function
    Public Function xStr(ByVal cSzoveg As String) As String
        Dim xSzoveg As String = cSzoveg
        Dim cKarakter(4) As String
        cKarakter(0) = "&" : cKarakter(1) = Chr(34) : cKarakter(2) = "'" : cKarakter(3) = "<" : cKarakter(4) = ">"
        Dim cEntitasok(4) As String
        cEntitasok(0) = "&amp;" : cEntitasok(1) = "&quot;" : cEntitasok(2) = "&apos;" : cEntitasok(3) = "&lt;" : cEntitasok(4) = "&gt;"
        Dim i As Integer
        ' "&" comes first so the "&" of entities added later is not escaped again, and "<" becomes
        ' "&lt;" rather than "&amp;lt;".
        For i = 0 To UBound(cKarakter)
            xSzoveg = Replace(xSzoveg, cKarakter(i), cEntitasok(i))
        Next
        Return xSzoveg
    End Function
    Public Function xSzam(ByVal nSzam As Double, Optional ByVal nTizedesekSzama As Integer = 2) As String
        Dim cFormat As String
        Dim nUj As Double
        If nTizedesekSzama = 0 Then
            cFormat = "0"
        Else
            ' Takes that many zeros from the literal, so 3 gives "0.000"; at most 11 zeros are
            ' available.
            cFormat = "0." & Mid("00000000000", 1, nTizedesekSzama)
        End If
        nUj = Math.Round(nSzam, nTizedesekSzama)
        ' Format follows the current culture, so a comma decimal separator is turned into a dot;
        ' for example, 3.14159 with 2 decimals gives "3.14".
        Return Replace(Format(nUj, cFormat), ",", ".")
    End Function
End Module
