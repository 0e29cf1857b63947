''' <summary>
''' Fornisce le basi di uno script per la gestione del Database T-SQL di un generico elemento (Tabella, Vista, Stored Procedure, ecc...)
''' '''LanleRix 2.5.x
''' </summary>
Public Class ElementoDatabaseGenerico

    '''<summary>
    '''Rappresenta la versione LanleRix dello SchemaFisico.sql per la quale viene generato lo script di creazione / aggiornamento dello specifico elemento.
    '''</summary>
    '''<remarks></remarks>
    Friend VersioneSchema_inherited As System.Version

    ''' <summary>
    ''' Rappresenta lo script di creazione / aggiornamento per ciascuna versione del Service Pack
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScriptServicePack_inherited() As String

    '''<summary>
    '''Tipo dell'oggetto generico a cui si riferisce lo script.
    '''</summary>
    '''<remarks></remarks>
    Friend TipoOggetto_inherited As TipoOggetto

    ''' <summary>
    ''' Versione nella quale l'oggetto è stato creato
    ''' </summary>
    ''' <remarks></remarks>
    Friend VersioneDiCreazione_inherited As New System.Version(0, 0, 0)

    ''' <summary>
    ''' Versione in cui lo specifico file è stato marcato come ELIMINATO
    ''' </summary>
    ''' <remarks></remarks>
    Friend VersioneDiEliminazione_inherited As New System.Version(0, 0, 0)

    ''' <summary>
    ''' Nome dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Friend NomeOggetto_inherited As String = ""

    ''' <summary>
    ''' Script di creazione delle colonne per la Tabella.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScriptCreazioneColonne_inherited As String = ""

    ''' <summary>
    ''' Script per le constraint di una Tabella, se presenti.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScriptAggiuntaConstraint_inherited As String = ""

    ''' <summary>
    ''' Numero della Versione del Service Pack
    ''' </summary>
    ''' <remarks></remarks>
    Friend VersioneServicePack_inherited As Integer = 0

    ''' <summary>
    ''' Script dei permessi legati all'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScriptGrant_inherited As String = ""

    '''<summary>
    ''' Script di eliminazione dello specifico oggetto secondo la struttura di creazione
    ''' delle Stored Procedure del tipo:
    ''' IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]') AND type in (N'P', N'PC'))
    ''' DROP PROCEDURE [dbo].[" & NomeOggetto & "]
    '''</summary>
    '''<remarks></remarks>
    Friend ScriptEliminazione_inherited As String = ""

    ''' <summary>
    ''' Rappresenta il percorso del file dove è stata valorizzata la Proprietà
    ''' </summary>
    ''' <remarks></remarks>
    Friend AssemblyFile_inherited As String = ""

    ''' <summary>
    ''' Rappresenta il numero di riga nel file dove è stata valorizzata la Proprietà
    ''' </summary>
    ''' <remarks></remarks>
    Friend AssemblyFileLine_inherited As Integer

    ''' <summary>
    ''' Rappresenta il ritorno a capo necessario per l'evasione corretta delle istruzioni SQL precedentemente
    ''' compilate (usate ad esempio per il comando GO o dopo la conclusione di una parentesi in un comando CREATE TABLE)
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly RitornoCarrello As String = ControlChars.Cr & ControlChars.Cr

    ''' <summary>
    ''' These role names contain spaces, so any T-SQL that uses them needs square brackets around
    ''' them.
    ''' </summary>
    Friend SupervisoriLanleRix_inherited As String = "LanleRix Supervisors"
    Friend TeamLeadersLanleRix_inherited As String = "LanleRix Team Leaders"
    Friend CallCenterLanleRix_inherited As String = "LanleRix CallCenter"
    Friend OperatoriLanleRix_inherited As String = "LanleRix Operators"
    Friend ConnettoriLanleRix_inherited As String = "LanleRix Connectors"
    Friend UtentiPublic_inherited As String = "Public"

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà lo script di creazione richiesto
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per la versione corrente di LanleRix
    ''' </summary>
    ''' <param name="VersioneSchema">Versione di LanleRix allo schema fisico attuale</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The array gets Build + 1 slots, indexes 0 to Build. A two-part version such as 3.5 has a
        ' Build of -1 and gives an empty array, and a Nothing argument throws at the ReDim.
        Me.VersioneSchema_inherited = VersioneSchema

        'Inizializza l'array dei Service Pack
        ReDim ScriptServicePack_inherited(VersioneSchema.Build)

    End Sub


    ''' <summary>
    ''' Restituisce il tipo dell'oggetto generico per il quale viene costruito lo script.
    ''' Il tipo dell'oggetto può essere qualsiasi elemento che si trova nel database.
    ''' </summary>
    Public Overridable ReadOnly Property TipoOggetto As TipoOggetto
        Get
            Return TipoOggetto_inherited
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il nome dell'oggetto.
    ''' </summary>
    ''' <remarks>
    ''' NOTA IMPORTANTE: Il Nome dell'Oggetto viene utilizzato come riferimento per la ricerca all'interno del database.
    ''' Tuttavia il nome viene verificato con la proprietà Name della Tabella di sistema sys.objects che non ammette nomi
    ''' specifici del Database. Pertanto NON PUO' CONTENERE IL NOME DEL DATABASE come avviene per esempio:
    ''' [ServerLanleRix].[LanleRix].[schema].[NomeOggetto]
    ''' </remarks>
    Public Overridable ReadOnly Property NomeOggetto As String
        Get
            Return NomeOggetto_inherited
        End Get
    End Property


    ''' <summary>
    ''' A deletion version of 0.0.0 means the object is never deleted. Otherwise the object counts
    ''' as deleted from its deletion version onward.
    ''' </summary>
    Public Overridable ReadOnly Property SwOggettoEliminato As Boolean
        Get
            Dim eliminato As Boolean = False

            ' The sentinel is compared by value. A deletion version written as two-part 0.0 has a
            ' Build of -1, does not equal 0.0.0, and is treated as a real version.
            If Not VersioneDiEliminazione_inherited = New System.Version(0, 0, 0) Then
                ' Example: with a deletion version of 3.5.0, a schema version of 3.5.0 or 3.5.1
                ' gives True and 3.0.3 gives False.
                If VersioneSchema_inherited >= VersioneDiEliminazione_inherited Then eliminato = True
            End If

            Return eliminato
        End Get
    End Property


    Public Overridable ReadOnly Property VersioneDiCreazione As System.Version
        Get
            Return VersioneDiCreazione_inherited
        End Get
    End Property

    Public Overridable ReadOnly Property VersioneDiEliminazione As System.Version
        Get
            Return VersioneDiEliminazione_inherited
        End Get
    End Property

    Public Overridable ReadOnly Property AssemblyFile As String
        Get
            Return AssemblyFile_inherited
        End Get
    End Property


    Public Overridable ReadOnly Property AssemblyFileLine As Integer
        Get
            Return AssemblyFileLine_inherited
        End Get
    End Property


    ''' <summary>
    ''' Restituisce le istruzioni da eseguire per attribuire gli opportuni permessi all'utente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property ScriptGrant As String
        Get
            Return ScriptGrant_inherited
        End Get
    End Property

    ''' <summary>
    ''' Restituisce lo script di cancellazione dell'oggetto generico.
    ''' </summary>
    Public Overridable ReadOnly Property ScriptEliminazione As String
        Get
            ' The getter rebuilds the field on every read. A value assigned directly to
            ' ScriptEliminazione_inherited never reaches callers.
            Select Case TipoOggetto_inherited

                Case LanleRix.StoredProcedures.TipoOggetto.TABELLA
                    ' Type U is a user table. Filtering on the type keeps DROP TABLE from running
                    ' when a procedure or view has the same name.
                    ScriptEliminazione_inherited = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]') AND type in (N'U')) " & _
                                                   "DROP TABLE [dbo].[" & NomeOggetto & "]"
                Case LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
                    ' P is a T-SQL procedure and PC is a CLR procedure.
                    ScriptEliminazione_inherited = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]') AND type in (N'P', N'PC')) " & _
                                                   "DROP PROCEDURE [dbo].[" & NomeOggetto & "]"
                Case LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
                    ' FN is scalar, IF inline table-valued, TF multi-statement table-valued, FS a
                    ' CLR scalar and FT a CLR table-valued function.
                    ScriptEliminazione_inherited = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]') AND type in (N'FN', N'IF', N'TF', N'FS', N'FT')) " & _
                                                   "DROP FUNCTION [dbo].[" & NomeOggetto & "]"
                Case LanleRix.StoredProcedures.TipoOggetto.VIEW
                    ' sys.views lists only views, so no type filter is needed.
                    ScriptEliminazione_inherited = "IF EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')) " & _
                                                   "DROP VIEW [dbo].[" & NomeOggetto & "]"
                Case Else
                    ' Any other object type gets no drop script, and callers receive an empty
                    ' string.
                    ScriptEliminazione_inherited = ""
            End Select

            Return ScriptEliminazione_inherited
        End Get
    End Property

    ''' <summary>
    ''' Restituisce lo script per la definizione dell'oggetto in una specifica versione di LanleRix.
    ''' Quando questa funzione è aggiornata a seconda della versione di LanleRix, passata come proprietà della classe,
    ''' restituisce lo script adeguato per quella versione.
    ''' </summary>
    ''' <param name="VersioneSchema">Versione storica dello schema fisico alla quale fa riferimento lo Script</param>
    ''' <returns>Lo script per ciascuna versione storica dello schema fisico presa in esame</returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property ScriptServicePack(ByVal VersioneSchema As System.Version) As String
        Get
            Dim Script As String = ""
            Select Case VersioneSchema.Major
                ' For a Major of 2 with a Minor other than 5, the inner Select has no Case Else,
                ' so the initial empty string is returned.
                Case 2
                    Select Case VersioneSchema.Minor
                        Case 5
                            Select Case VersioneSchema.Build
                                ' Builds 1 to 9 of 2.5 all share one script. Build 0, builds of 10
                                ' and above, and a missing Build (-1) return an empty string.
                                Case 1 To 9
                                    Script = ScriptServicePack_2_5_9()
                                Case Else
                                    Script = ""
                            End Select
                    End Select
                Case 3
                    Select Case VersioneSchema.Minor

                        Case 0
                            Select Case VersioneSchema.Build
                                Case 0
                                    ' These calls are Overridable, so each one runs in the most
                                    ' derived class. A class that overrides only an earlier
                                    ' version is reached through the fallback chain below.
                                    Script = ScriptServicePack_3_0_0()
                                Case 1
                                    Script = ScriptServicePack_3_0_1()
                                Case 2
                                    Script = ScriptServicePack_3_0_2()
                                Case 3
                                    Script = ScriptServicePack_3_0_3()
                                Case Else
                                    Script = ""
                            End Select

                        Case 5
                            Select Case VersioneSchema.Build
                                Case 0
                                    Script = ScriptServicePack_3_5_0()
                                Case 1
                                    Script = ScriptServicePack_3_5_1()
                                Case Else
                                    Script = ""
                            End Select
                        Case Else
                            'Nessuna versione di LanleRix3 corrisponde a questo Minor
                            Script = ""
                    End Select
                Case Else
                    'Nessuna versione di LanleRix corrisponde a questo Major
                    Script = ""
            End Select
            Return Script
        End Get

    End Property


#Region "3.5.x"


    ''' <summary>
    ''' The base versions return an empty string. An element with no override therefore produces
    ''' nothing for 2.5.x, and nothing for any later version that reaches this method through the
    ''' chain.
    ''' </summary>
    Public Overridable Function ScriptCreazioneColonne_2_5_9() As String
        Return ""
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_2_5_9() As String
        Return ""
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_2_5_9() As String
        Return ""
    End Function

    Public Overridable Function ScriptServicePack_2_5_9() As String
        Return ""
    End Function

    Public Overridable Function ScriptCreazioneColonne_3_0_0() As String
        ' Each version defaults to the one before it (3_0_0 → 2_5_9, 3_0_1 → 3_0_0, and so on). A
        ' subclass only has to override the versions where its definition changes.
        Return ScriptCreazioneColonne_2_5_9()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_0_0() As String
        Return ScriptAggiuntaConstraint_2_5_9()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_0_0() As String
        Return ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overridable Function ScriptServicePack_3_0_0() As String
        ' Example: Tabella_Buildings overrides only 2_5_9. A request for 3.0.2 runs 3_0_2 → 3_0_1
        ' → 3_0_0 → here → Buildings' 2_5_9.
        Return ScriptServicePack_2_5_9()
    End Function

#Region "3.0.1"

    Public Overridable Function ScriptCreazioneColonne_3_0_1() As String
        Return ScriptCreazioneColonne_3_0_0()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_0_1() As String
        Return ScriptAggiuntaConstraint_3_0_0()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_0_1() As String
        Return ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overridable Function ScriptServicePack_3_0_1() As String
        Return ScriptServicePack_3_0_0()
    End Function

#End Region '3.0.1


#Region "3.0.2"

    Public Overridable Function ScriptCreazioneColonne_3_0_2() As String
        Return ScriptCreazioneColonne_3_0_1()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_0_2() As String
        Return ScriptAggiuntaConstraint_3_0_1()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_0_2() As String
        Return ScriptCreazioneParametri_3_0_1()
    End Function

    Public Overridable Function ScriptServicePack_3_0_2() As String
        Return ScriptServicePack_3_0_1()
    End Function

#End Region '3.0.2

#Region "3.0.3"

    Public Overridable Function ScriptCreazioneColonne_3_0_3() As String
        Return ScriptCreazioneColonne_3_0_2()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_0_3() As String
        Return ScriptAggiuntaConstraint_3_0_2()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_0_3() As String
        Return ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overridable Function ScriptServicePack_3_0_3() As String
        Return ScriptServicePack_3_0_2()
    End Function

#End Region '3.0.3

#Region "3.5.0"

    ''' <summary>
    ''' Restituisce lo script per la creazione delle colonne con i relativi attributi.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneColonne_3_5_0() As String
        ' The 3.5.0 columns default to the 3.0.3 columns, continuing the chain.
        Return ScriptCreazioneColonne_3_0_3()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_5_0() As String
        Return ScriptAggiuntaConstraint_3_0_3()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_5_0() As String
        Return ScriptCreazioneParametri_3_0_3()
    End Function

    ''' <summary>
    ''' The 3.5.0 script defaults to 3.0.3, so classes without a 3.5.0 override keep producing their
    ''' last overridden script.
    ''' </summary>
    Public Overridable Function ScriptServicePack_3_5_0() As String
        Return ScriptServicePack_3_0_3()
    End Function

#End Region

#Region "3.5.1"

    Public Overridable Function ScriptCreazioneColonne_3_5_1() As String
        Return ScriptCreazioneColonne_3_5_0()
    End Function

    Public Overridable Function ScriptAggiuntaConstraint_3_5_1() As String
        Return ScriptAggiuntaConstraint_3_5_0()
    End Function

    ''' <summary>
    ''' Restituisce lo script per la creazione dei parametri di una Stored Procedure.
    ''' Come promemoria si veda "Creazione di Stored Procedure Script" nella Guida Online di Microsoft SQL Server:
    ''' http://msdn.microsoft.com/it-it/library/ms187546.aspx
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScriptCreazioneParametri_3_5_1() As String
        Return ScriptCreazioneParametri_3_5_0()
    End Function

    Public Overridable Function ScriptServicePack_3_5_1() As String
        ' A 3.5.1 request reaches the most derived 3_5_0. TipiHardware and TipiPostazione supply
        ' one, while the other tables continue down to their 2_5_9.
        Return ScriptServicePack_3_5_0()
    End Function

#End Region '3.5.1

#End Region '3.5.x

End Class
