''' <summary>
''' No member is 0, so a default Int16 value matches no named member. Check it with
''' [Enum].IsDefined before relying on it.
''' </summary>
Public Enum WorkstationObjectUniquenessType As Int16
    DOMAIN_AND_USER = 1 'DOMINIO E UTENTE
    DESCRIPTION = 2 'DESCRIZIONE
    REGISTRATION_NUMBER = 3 'NUMERO REGISTRAZIONE
End Enum
