''' <summary>
''' Print kinds, each with a parameter structure whose name matches it; three structures carry a
''' Dal/Al date pair, while StampaAltro holds only a Boolean flag.
''' </summary>
Public Enum TipoStampa
    LibroGiornale
    SchedaConto
    Situazione
    Altro
End Enum

Public Structure StampaLibroGiornale
    Public Dal As Date
    Public Al As Date
End Structure

Public Structure StampaSchedaConto
    Public Conto As Int32
    Public Dal As Date
    Public Al As Date
End Structure

Public Structure StampaSituazione
    Public Dal As Date
    Public Al As Date
End Structure

Public Structure StampaAltro
    Public PianoConti As Boolean
End Structure
