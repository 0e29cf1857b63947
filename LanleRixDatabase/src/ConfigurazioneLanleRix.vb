''' <summary>
''' Licensing tiers, from the DEMO edition up to ENTERPRISE, numbered 0–3.
''' </summary>
Public Enum ConfigurazioneLanleRix
    DEMO
    SMALLBUSINESS
    STANDARD
    ENTERPRISE
End Enum
