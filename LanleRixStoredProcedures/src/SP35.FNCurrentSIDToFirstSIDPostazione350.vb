' Calls, for one organization, the scalar function the schema registers as
' FNCurrentSIDToFirstSIDPostazione and returns the Guid it yields. It signals failure through
' ErroreFunzione_internal and StringaErrore_internal instead of throwing. The connection and the
' shared reader field TabellaSQL_internal serve this call only, and a failure at one stage skips
' the later ones.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Function FNCurrentSIDToFirstSIDPostazione350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid) As Guid
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNCurrentSIDToFirstSIDPostazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreLocale As Boolean
        Dim RitornoSIDPostazione As Guid

        Try
            ConnessioneSQL.Open()
            ErroreLocale = False
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreLocale = False Then
            ' Builds 'select dbo.' plus the looked-up name plus '(@SIDOrganizzazione)', with the
            ' GUID passed as a parameter rather than spliced into the text.
            StringaSQL_internal = "select dbo." & NomeComando_internal & "(@SIDOrganizzazione)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
                ErroreLocale = False
            Catch ex As Exception
                ErroreLocale = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreLocale = False Then
                Try
                    With TabellaSQL_internal
                        ' No row or a NULL value leaves RitornoSIDPostazione at Guid.Empty, the
                        ' same value returned after an error, so only ErroreFunzione_internal
                        ' tells the two apart.
                        If .HasRows Then
                            .Read()
                            If Not .IsDBNull(0) Then
                                RitornoSIDPostazione = .GetGuid(0)
                            End If
                        End If
                    End With
                Catch ex As Exception
                    ErroreLocale = True
                    StringaErrore_internal = ex.Message
                Finally
                    TabellaSQL_internal.Close()
                End Try
            End If
            ' Reached only when Open succeeded, including after a failed query or read.
            ConnessioneSQL.Close()
        End If

        ErroreFunzione_internal = ErroreLocale

        Return RitornoSIDPostazione
    End Function

End Class
