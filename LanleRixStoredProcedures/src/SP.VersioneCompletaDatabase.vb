' Reads a database's version by calling its scalar version functions and returns it as a
' System.Version, recording failures in the class's shared error fields instead of raising them.
' It first asks for four components; if that query throws, it retries on the same connection with
' three and fixes the fourth at 1. Blank names give 0.0.0, while a failed open or an empty result
' leaves the components at 0. The result is also stored in VersioneRidottaDataBase_internal, which
' the constructors and SPAccessorioHardwareRimuovi then replace with its three-part form.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class SP
    Public Function VersioneCompletaDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String) As Version
        ' Questa funzione serve a controllare che il database desiderato esista
        ' in caso negativo torna un messaggio di errore, in caso affermativo
        ' torna il database. Questa procedura è chiamata dalle altre procedure in maniera silente
        ' (ovvero non riporta messaggi)


        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DataReaderVersione As SqlClient.SqlDataReader = Nothing

        Dim StringaSQL As String

        Dim ErroreApertura As Boolean

        Dim Major As Int16
        Dim Minor As Int16
        Dim ServicePack As Int16
        Dim ServicePackBuild As Int16

        ' Error state is reset on every call so an earlier failure does not linger; each later
        ' branch sets it again.
        ErroreApertura = False
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Uses And, not AndAlso, so both Trim calls always run; a Nothing name throws here rather
        ' than returning a version.
        If (NomeServer.Trim <> "") And (NomeDataBase.Trim <> "") Then

            ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Try
                ConnessioneSQL.Open()
            Catch e As System.Exception
                ErroreApertura = True
                StringaErrore_internal = e.Message
            End Try
            If Not ErroreApertura Then

                ' Leggo la versione del database
                ' Prima provo ad accedere alla "nuova" versione (dal 27-10-2006)
                StringaSQL = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion(), dbo.FNServicePackBuildVersion()"
                ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ' Any exception here, such as a database lacking
                    ' dbo.FNServicePackBuildVersion, sends control to the three-function fallback
                    ' below.
                    DataReaderVersione = ComandoSQL.ExecuteReader
                Catch e As System.Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try

                If Not ErroreFunzione_Internal Then
                    With DataReaderVersione
                        If .HasRows Then

                            .Read()
                            ' GetInt16 expects each function to return smallint; the reader is
                            ' read once, so only the first row counts.
                            Major = .GetInt16(0)
                            Minor = .GetInt16(1)
                            ServicePack = .GetInt16(2)
                            ServicePackBuild = .GetInt16(3)

                            StringaErrore_internal = ""
                            ErroreFunzione_internal = False

                        Else

                            Major = 0
                            Minor = 0
                            ServicePack = 0
                            ErroreFunzione_internal = True
                            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                        End If
                        .Close()
                    End With
                Else
                    ' Provo il vecchio metodo
                    ' Leggo la versione del database
                    ErroreFunzione_Internal = False
                    ' The flag is cleared first so the old-format result alone decides success;
                    ' the failed ExecuteReader left no open reader, so this command can run on the
                    ' same connection.
                    StringaSQL = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion()"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        DataReaderVersione = ComandoSQL.ExecuteReader
                    Catch e As System.Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = e.Message
                    End Try

                    If Not ErroreFunzione_Internal Then
                        With DataReaderVersione
                            If .HasRows Then

                                .Read()
                                Major = .GetInt16(0)
                                Minor = .GetInt16(1)
                                ServicePack = .GetInt16(2)
                                ServicePackBuild = 1

                                StringaErrore_internal = ""
                                ErroreFunzione_internal = False

                            Else

                                Major = 0
                                Minor = 0
                                ServicePack = 0
                                ServicePackBuild = 0
                                ErroreFunzione_internal = True
                                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                            End If
                            .Close()
                        End With
                    End If

                End If
                ConnessioneSQL.Close()
            Else
                ' Only the flag is set here; StringaErrore_internal already holds the open
                ' exception's message.
                ErroreFunzione_internal = True
            End If
            ' On this path the result is never Nothing, so ErroreFunzione_internal is what tells
            ' success from failure.
            VersioneCompletaDatabase = New Version(Major, Minor, ServicePack, ServicePackBuild)
        Else
            VersioneCompletaDatabase = New Version(0, 0, 0)
        End If
        VersioneRidottaDataBase_internal = VersioneCompletaDatabase
    End Function

End Class
