''' <summary>
''' Members are numbered 0 to 9 in declaration order, so reordering changes every value.
''' </summary>
Friend Enum ColonneBilancio
    ID
    CodiceRiga
    Descrizione
    CodiceSup
    Tipo
    TipoRiga
    ImportoCorrente
    ImportoPrecedente
    Dettaglio
    imgDettaglio
End Enum
