''' <summary>
''' Oggetto che contiene le propriete' di un oggetto funzione/stored procedure/view/tabella
''' da installare nel database
''' </summary>
Public Class SchemaOggettoDataBase

    ''' <summary>
    ''' The value is kept as Integer, but it only ever comes from a Short constructor argument, so
    ''' CShort in the getter cannot overflow.
    ''' </summary>
    Private CodiceOggetto_internal As Integer
    Private TipoOggetto_internal As TipoOggetto
    Private NomeOggetto_internal As String = ""
    ''' <summary>
    ''' All three versions default to 0.0.0. A deletion version left at 0.0.0 means
    ''' SwOggettoEliminato never reports the object as deleted.
    ''' </summary>
    Private VersioneSchema_internal As New Version(0, 0, 0)
    Private VersioneDiCreazione_internal As New Version(0, 0, 0)
    Private VersioneDiEliminazione_internal As New Version(0, 0, 0)
    Private SqlAssemblyFile_internal As String = ""
    Private SqlAssemblyFileLine_internal As Integer
    ''' <summary>
    ''' This holds the service pack scripts as strings, in the order passed, and they are read back
    ''' by index through SQLScriptServicePack.
    ''' </summary>
    Private SQLScriptServicePack_internal As New ArrayList
    Private SQLScriptGrant_internal As String = ""
    Private SQLScriptGrantPrecedente_internal As String = ""
    Private SQLScriptEliminazione_internal As String = ""

    ''' <summary>
    ''' Arguments are assigned as given, without Nothing checks, so a Nothing argument replaces the
    ''' field initialisers. Each service pack element is copied through ToString, so a Nothing array
    ''' or element makes the constructor throw.
    ''' </summary>
    Sub New(ByVal TipoOggetto As TipoOggetto, ByVal CodiceOggetto As Short, ByVal NomeOggetto As String, ByVal SqlAssemblyFile As String, ByVal SqlAssemblyFileLine As Integer, ByVal SQLScriptServicePack As String(), ByVal SQLScriptGrant As String, ByVal SQLScriptEliminazione As String, ByVal VersioneSchema As Version, ByVal VersioneDiCreazione As Version, ByVal VersioneDiEliminazione As Version)
        Me.TipoOggetto_internal = TipoOggetto
        Me.CodiceOggetto_internal = CodiceOggetto
        Me.NomeOggetto_internal = NomeOggetto
        Me.VersioneSchema_internal = VersioneSchema
        Me.VersioneDiCreazione_internal = VersioneDiCreazione
        Me.VersioneDiEliminazione_internal = VersioneDiEliminazione
        Me.SqlAssemblyFile_internal = SqlAssemblyFile
        Me.SqlAssemblyFileLine_internal = SqlAssemblyFileLine
        Me.SQLScriptGrant_internal = SQLScriptGrant
        For i = 0 To SQLScriptServicePack.GetLength(0) - 1
            Me.SQLScriptServicePack_internal.Add(SQLScriptServicePack(i).ToString)
        Next
        Me.SQLScriptEliminazione_internal = SQLScriptEliminazione

    End Sub

    Public ReadOnly Property TipoOggetto() As TipoOggetto
        Get
            Return Me.TipoOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' The object type is mapped to a short code: FN, PC, U or V. Any other TipoOggetto value
    ''' yields "".
    ''' </summary>
    Public ReadOnly Property TipoOggettoStringa() As String
        Get
            Dim TipoOggettoStringaLocale As String = ""

            Select Case Me.TipoOggetto_internal
                Case LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
                    TipoOggettoStringaLocale = "FN"
                Case LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
                    TipoOggettoStringaLocale = "PC"
                Case LanleRix.StoredProcedures.TipoOggetto.TABELLA
                    TipoOggettoStringaLocale = "U"
                Case LanleRix.StoredProcedures.TipoOggetto.VIEW
                    TipoOggettoStringaLocale = "V"
            End Select

            Return TipoOggettoStringaLocale

        End Get
    End Property

    Public ReadOnly Property CodiceOggetto() As Short
        Get
            Return CShort(Me.CodiceOggetto_internal)
        End Get
    End Property

    Public ReadOnly Property NomeOggetto() As String
        Get
            Return Me.NomeOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' This is True only when a deletion version other than 0.0.0 is set and the given version is
    ''' equal to it or later. For example, with deletion at 2.1.0, current 2.1.0 or 3.0 gives True,
    ''' while 2.0.9 gives False.
    ''' </summary>
    Public ReadOnly Property SwOggettoEliminato(ByVal VersioneCorrente As Version) As Boolean
        Get
            Dim SwOggettoEliminatoLocale As Boolean = False
            If (Me.VersioneDiEliminazione_internal <> New System.Version(0, 0, 0)) Then
                If (VersioneCorrente >= Me.VersioneDiEliminazione_internal) Then
                    SwOggettoEliminatoLocale = True
                End If
            End If
            Return SwOggettoEliminatoLocale
        End Get
    End Property

    Public ReadOnly Property VersioneDiCreazione() As Version
        Get
            Return Me.VersioneDiCreazione_internal
        End Get
    End Property

    Public ReadOnly Property SqlAssemblyFile() As String
        Get
            Return Me.SqlAssemblyFile_internal
        End Get
    End Property

    Public ReadOnly Property SqlAssemblyFileLine() As Integer
        Get
            Return Me.SqlAssemblyFileLine_internal
        End Get
    End Property

    Public ReadOnly Property SQLScriptGrant() As String
        Get
            Return Me.SQLScriptGrant_internal
        End Get
    End Property

    ''' <summary>
    ''' This is the only writable property. The constructor never sets it, so it stays "" until
    ''' assigned, and the setter stores Nothing as it is.
    ''' </summary>
    Public Property SQLScriptGrantPrecedente() As String
        Get
            Return Me.SQLScriptGrantPrecedente_internal
        End Get
        Set(ByVal Value As String)
            Me.SQLScriptGrantPrecedente_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' An index past the last script returns "" instead of throwing. For example, with two scripts,
    ''' i = 2 gives "".
    ''' </summary>
    Public ReadOnly Property SQLScriptServicePack(ByVal i As Short) As String
        Get
            If (i <= SQLScriptServicePack_internal.Count - 1) Then
                Return CStr(SQLScriptServicePack_internal(i))
            Else
                Return ""

            End If

        End Get
    End Property

    Public ReadOnly Property SQLScriptEliminazione() As String
        Get
            Return Me.SQLScriptEliminazione_internal
        End Get
    End Property

End Class
