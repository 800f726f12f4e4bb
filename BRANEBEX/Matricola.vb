''' <summary>
''' Validate a ten-digit matricola and remember the outcome. MatricolaEsatta runs the checks, stores
''' success in mb_Esatta and keeps the accepted string in m_Matr. MatricolaValidata returns that
''' string only while the latest check passed.
''' </summary>
Public Class Matricola
    Private m_Matr As String
    Private mb_Esatta As Boolean

    Public Function MatricolaEsatta(ByVal sMatr As String) As Boolean
        Dim v As Boolean = False
        Dim i As Integer
        Dim cnt1 As Integer
        Dim cnt2 As Integer

        If MyIsNumeric(sMatr) Then
            If Len(Trim(sMatr)) = 10 Then
                i = Val(Left(sMatr, 2))
                If i >= 0 And i <= 95 Then
                    If Val(Mid(sMatr, 3, 6)) <> 0 Then
                        cnt1 = 0
                        ' Position 9 must equal the last digit of the sum of digits 1, 3, 5 and 7,
                        ' and position 10 the last digit of the sum of digits 2, 4, 6 and 8. For
                        ' 01123456 the sums are 9 and 13, so 0112345693 passes.
                        For i = 1 To 7 Step 2
                            cnt1 = cnt1 + Val(Mid(sMatr, i, 1))
                        Next
                        cnt2 = 0
                        For i = 2 To 8 Step 2
                            cnt2 = cnt2 + Val(Mid(sMatr, i, 1))
                        Next
                        If Mid(sMatr, 9, 1) = Right(Format(cnt1, "00"), 1) And Mid(sMatr, 10, 1) = Right(Format(cnt2, "00"), 1) Then
                            v = True
                            m_Matr = sMatr
                        End If
                    End If
                End If
            End If
        End If
        mb_Esatta = v
        MatricolaEsatta = v
    End Function

    Public ReadOnly Property MatricolaValidata() As String
        Get
            If mb_Esatta = True Then
                MatricolaValidata = m_Matr
            Else
                MatricolaValidata = ""
            End If
        End Get
    End Property

    Private Function MyIsNumeric(ByVal Valore As Object) As Boolean
        'Indica se la variabile può essere convertita in una valore numerico
        Dim appoL As New Utility
        MyIsNumeric = appoL.MyIsNumeric(Valore)
    End Function
End Class
