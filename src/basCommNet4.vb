''' <summary>
''' URL-decodes a string, returning the input unchanged if decoding throws.
''' </summary>
Module basCommNet4

    Public Function pURLDecode(ByVal strIn As String) As String
        ' Preset so a caught exception still returns the original string.
        pURLDecode = strIn

        Try
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception

        End Try
    End Function
End Module
