''' <summary>
''' Builds the T-SQL text that declares three CLR-backed stored procedures and grants access to
''' them: SPRoomElimina, SPRoomCreaOModifica and SPSitoElimina. Each class stores its object type,
''' name and creation version in inherited fields when it is constructed. For each schema version it
''' overrides two functions. ScriptCreazioneParametri_X returns the parameter list followed by the
''' EXECUTE AS OWNER clause and the EXTERNAL NAME binding. ScriptServicePack_X puts " CREATE
''' PROCEDURE [dbo].[name]" in front of that text. ScriptGrant returns the permission statements
''' that go with the object.
''' </summary>
Public Class StoredProcedure_SPRoomElimina
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Passes the schema version straight to the base constructor, then fills the inherited type,
  ''' name and creation-version fields that the scripting members read through NomeOggetto.
  ''' </summary>
  Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    ' This name is used in three places: the [dbo] procedure name, the grant targets, and the
    ' method name in EXTERNAL NAME. Renaming it changes all three at once, so the assembly method
    ' must carry the same name.
    Me.NomeOggetto_inherited = "SPRoomElimina"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#Region " Scripting "

  ''' <summary>
  ''' Returns two GRANT statements separated only by a carriage return (vbCr), with no line feed and
  ''' no semicolon.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Stringa As String = ""

      Stringa &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' A single GRANT gives execute to three roles, listed with commas. Each role name is put in
      ' brackets separately, so the output reads like "to [a], [b], [c]".
      Stringa &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]" & ", " & _
                                                                           "[" & FunzioniComuni35.OperatoriLanleRix & "]" & ", " & _
                                                                           "[" & FunzioniComuni35.CallCenterLanleRix & "]"
      Return Stringa
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

    Return Stringa
  End Function

  ''' <summary>
  ''' Produces exactly the same text as the 2.5.9 version: the procedure signature did not change
  ''' between these two schema versions.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SwTestaDirittiEsecuzione [bit]," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  ''' <summary>
  ''' Same composition as the earlier ScriptServicePack overrides, now using the 3.5.0 parameter
  ''' list.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    Return Stringa
  End Function

#End Region

End Class

Public Class StoredProcedure_SPRoomCreaOModifica
  Inherits ElementoDatabaseGenerico

  Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    Me.NomeOggetto_inherited = "SPRoomCreaOModifica"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#Region " Scripting "

  ''' <summary>
  ''' Same grant text as SPRoomElimina: view definition for the public users role, and execute for
  ''' supervisors, operators and call-center.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Stringa As String = ""

      Stringa &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Stringa &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]" & ", " & _
                                                                           "[" & FunzioniComuni35.OperatoriLanleRix & "]" & ", " & _
                                                                           "[" & FunzioniComuni35.CallCenterLanleRix & "]"
      Return Stringa
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]," & _
      "   @DescrizioneRoom [nvarchar](4000)" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  ''' <summary>
  ''' Puts the header in front of the 2.5.9 list, giving " CREATE PROCEDURE
  ''' [dbo].[SPRoomCreaOModifica]" followed by eight parameters.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]," & _
      "   @DescrizioneRoom [nvarchar](4000)" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]," & _
      "   @DescrizioneRoom [nvarchar](4000)" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SwTestaDirittiEsecuzione [bit]," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]," & _
      "   @SIDBuilding [uniqueidentifier]," & _
      "   @SIDPiano [uniqueidentifier]," & _
      "   @SIDRoom [uniqueidentifier]," & _
      "   @DescrizioneRoom [nvarchar](4000)" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  ''' <summary>
  ''' Puts the header in front of the ten-parameter 3.5.0 list.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    Return Stringa
  End Function

#End Region

End Class

''' <summary>
''' Declares SPSitoElimina in the same way. Its key chain stops at the site level: organization,
''' area and site. The building, floor and room keys used by the room procedures are not part of it.
''' </summary>
Public Class StoredProcedure_SPSitoElimina
  Inherits ElementoDatabaseGenerico

  Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    Me.NomeOggetto_inherited = "SPSitoElimina"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#Region " Scripting "

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Stringa As String = ""

      ' View definition goes to the same public users role as the room procedures.
      Stringa &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Unlike the two room procedures, execute is granted only to the supervisors role. Operators
      ' and call-center get no execute permission here.
      Stringa &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
      Return Stringa
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  ''' <summary>
  ''' Gives " CREATE PROCEDURE [dbo].[SPSitoElimina]" followed by the four 2.5.9 parameters.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

    Return Stringa
  End Function

  ''' <summary>
  ''' Identical to the 2.5.9 list.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  Public Overrides Function ScriptServicePack_3_0_3() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3()

    Return Stringa
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= "" & _
      "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT," & _
      "   @SwTestaDirittiEsecuzione [bit]," & _
      "   @SIDOrganizzazione [uniqueidentifier]," & _
      "   @SIDArea [uniqueidentifier]," & _
      "   @SIDSito [uniqueidentifier]" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]" & _
      ""

    Return Stringa
  End Function

  ''' <summary>
  ''' Last version step for this object. It puts the header in front of the six-parameter 3.5.0
  ''' list.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Stringa As String = ""

    Stringa &= " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    Return Stringa
  End Function

#End Region

End Class
