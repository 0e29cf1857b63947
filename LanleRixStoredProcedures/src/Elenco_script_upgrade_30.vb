'#Region "Script iniziale 30SP2 GrantViewDefinitionToLanleRixSupervisors"
Partial Module Elenco_script_upgrade_30

    ''' <summary>
    ''' Returns T-SQL that grants VIEW DEFINITION to the database principal [lanlerix supervisors];
    ''' the brackets let the name contain a space. The text starts with a space so it can be
    ''' appended to other script text without running words together.
    ''' </summary>
    Public Function ScriptIniziale_30SP2_GrantViewDefinitionToLanleRixSupervisors() As String

        '####################################################################################################################################################

        ScriptIniziale_30SP2_GrantViewDefinitionToLanleRixSupervisors = ""

        '-------- Aggiunge la view definition ai supervisori -----------------------------------------------------------------------------
        ScriptIniziale_30SP2_GrantViewDefinitionToLanleRixSupervisors &= " grant view definition to [lanlerix supervisors]"

    End Function

End Module
'#End Region

'#Region "Script finale 30SP3 FixHardwareLastChangeValue"
Partial Module Elenco_script_upgrade_30

    ''' <summary>
    ''' Returns T-SQL that recomputes UltimoProgressivoModifica for every Hardware row, because the
    ''' update has no WHERE clause. Each row's value comes from dbo.FNHardwareLastChange, called
    ''' with that row's own SIDOrganizzazione and SIDHardware.
    ''' </summary>
    Public Function ScriptFinale_30SP3_FixHardwareLastChangeValue() As String
        '####################################################################################################################################################

        ScriptFinale_30SP3_FixHardwareLastChangeValue = ""

        ScriptFinale_30SP3_FixHardwareLastChangeValue &= " update Hardware " &
                                                         "set UltimoProgressivoModifica = dbo.FNHardwareLastChange(SIDOrganizzazione, SIDHardware)"

        '####################################################################################################################################################

    End Function

End Module
'#End Region
