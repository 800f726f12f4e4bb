Public Class Utility
    Sub New()
    End Sub
    ''' <summary>
    ''' Accepts only what IsNumeric accepts and that also has no space, dot or comma. So "12"
    ''' passes, while "1.5", "1,5" and "1 000" fail.
    ''' </summary>
    Public Function MyIsNumeric(ByVal Valore As Object) As Boolean
        Dim i As Integer
        Dim bRis As Boolean = True
        If IsNumeric(Valore) = True Then
            'Se contiene spazi non validi
            i = InStr(CStr(Valore), " ")
            If i = 0 Then
                'Se contiene un punto decimale
                i = InStr(CStr(Valore), ".")
                If i = 0 Then
                    i = InStr(CStr(Valore), ",")
                    If i > 0 Then bRis = False
                    'Ora il valore è numerico ed è pronto per essere trasformato in valuta
                Else
                    bRis = False
                End If
            Else
                bRis = False
            End If
        Else
            bRis = False
        End If
        ' Anything not numeric returns False instead of raising an error.
        MyIsNumeric = bRis
    End Function
End Class
