''' <summary>
''' Reversibly shifts password characters: EncryptPassword and DecryptPassword add and subtract 80
''' from each code with Asc and Chr. EncryptPasswordMultiLang adds 2 with AscW and ChrW, reverses
''' the string and wraps it as "/…f", and DecryptPasswordMultiLang unwraps, reverses back and
''' subtracts 2. Each decrypt method only undoes its own encrypt partner. Both decrypt methods leave
''' the characters unshifted when the input is 255 or more characters long.
''' </summary>
Public Class BRADEZASecurity
    Public Function EncryptPassword(ByVal Value As String) As String


        Dim i As Object
        Dim ValueEnc As Object
        Try
            ValueEnc = ""
            If Len(Value) > 0 Then
                For i = 1 To Len(Value)
                    ValueEnc = Value
                    ' Each character is replaced in place by splicing the text before and after
                    ' position i around it, for example "A" (65) becomes Chr(145).
                    ValueEnc = Asc(Mid(Value, i, 1))
                    ValueEnc = Chr(ValueEnc + 80)
                    ValueEnc = Mid(Value, 1, i - 1) & ValueEnc & Mid(Value, i + 1, Len(Value) - i)
                    Value = ValueEnc
                Next
            End If
            EncryptPassword = ValueEnc
        Catch ex As Exception
            EncryptPassword = ValueEnc
            Throw
        End Try
    End Function
    Public Function DecryptPassword(ByVal Value As String) As String
        Dim i As Long
        Dim ValueEnc As String
        Try
            ' Input of 255 or more characters skips the loop and comes back unchanged.
            If Len(Value) > 0 And Len(Value) < 255 Then
                For i = 1 To Len(Value)
                    ' Asc returns a number, which is stored as a string and converted back to a
                    ' number by the subtraction on the next line.
                    ValueEnc = Asc(Mid(Value, i, 1))
                    ValueEnc = Chr(ValueEnc - 80)
                    ValueEnc = Mid(Value, 1, i - 1) & ValueEnc & Mid(Value, i + 1, Len(Value) - i)
                    Value = ValueEnc
                Next
            End If
            DecryptPassword = Value
            If Len(DecryptPassword) = 255 Then
                DecryptPassword = Value
            End If
        Catch ex As Exception
            DecryptPassword = Value
            Throw
        End Try
    End Function
    Public Function EncryptPasswordMultiLang(ByVal Value As String) As String
        Dim i As Long
        Dim ValueEnc As String
        Try
            ValueEnc = ""
            If Len(Value) > 0 Then
                For i = 1 To Len(Value)
                    ValueEnc = Value
                    ' AscW and ChrW use UTF-16 code units, so characters outside the single-byte
                    ' range survive the shift, for example "a" (97) becomes "c" (99).
                    ValueEnc = AscW(Mid(Value, i, 1))
                    ValueEnc = ChrW(ValueEnc + 2)
                    ValueEnc = Mid(Value, 1, i - 1) & ValueEnc & Mid(Value, i + 1, Len(Value) - i)
                    Value = ValueEnc
                Next
            End If
            If Len(Value) > 0 Then
                ValueEnc = ""
                ' Prepending each character reverses the shifted text, so "ab" becomes "cd", then
                ' "dc", and finally "/dcf".
                For i = 1 To Len(Value)
                    ValueEnc = Mid(Value, i, 1) & ValueEnc
                Next
            End If
            Value = "/" & ValueEnc & "f"
            EncryptPasswordMultiLang = Value
        Catch ex As Exception
            EncryptPasswordMultiLang = Value
            Throw
        End Try
    End Function
    Public Function DecryptPasswordMultiLang(ByVal Value As String) As String
        Dim i As Long
        Dim ValueEnc As String
        Try
            ' Removes the leading "/" and trailing "f" that EncryptPasswordMultiLang adds; a
            ' one-character input keeps its only character.
            If Len(Value) > 1 Then
                Value = Mid(Value, 2, Len(Value) - 1)
                Value = Mid(Value, 1, Len(Value) - 1)
            End If
            If Len(Value) > 0 Then
                ValueEnc = ""
                For i = 1 To Len(Value)
                    ValueEnc = Mid(Value, i, 1) & ValueEnc
                Next
                Value = ValueEnc
            End If
            If Len(Value) > 0 And Len(Value) < 255 Then
                For i = 1 To Len(Value)
                    ValueEnc = AscW(Mid(Value, i, 1))
                    ValueEnc = ChrW(ValueEnc - 2)
                    ValueEnc = Mid(Value, 1, i - 1) & ValueEnc & Mid(Value, i + 1, Len(Value) - i)
                    Value = ValueEnc
                Next
            End If
            DecryptPasswordMultiLang = Value
            ' A result of exactly 255 characters is returned as an empty string.
            If Len(DecryptPasswordMultiLang) = 255 Then
                DecryptPasswordMultiLang = ""
            End If
        Catch ex As Exception
            DecryptPasswordMultiLang = Value
        End Try
    End Function
End Class
