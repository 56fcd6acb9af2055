' Holds application-wide state shared across the program: paths built from the executable's
' folder, the current database and user, one ADODB connection, a palette of display colors and an
' enumeration of help topics.
Option Explicit On
Imports System
Imports ADODB
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing

Module modGlobali

    ''' <summary>
    ''' The settings file sits beside the executable and takes the assembly's name; for example, a
    ''' program named Conti in C:\App reads C:\App\Conti.ini.
    ''' </summary>
    Public strIni As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
    Public strDatabase As String
    Public strUser As String
    Public strStruttura As String = My.Application.Info.DirectoryPath & "\dbstruttura"
    ''' <summary>
    ''' The trailing backslash lets callers append a help file name directly.
    ''' </summary>
    Public strGuida As String = My.Application.Info.DirectoryPath & "\Guida\"
    Public gNumLivelliDefault As Integer = 1

    Public gLivelloUtente, AnnoCorrente As Integer
    Public dtBlocco As String
    Public gTrial As Boolean = False
    Public Const gVers As String = "vchmDXChubUrFuImksXTIgujuwdXcrVl"
    Public Const gPeriodoDemo As Integer = 180

    Public colorChiaro As System.Drawing.Color = Color.FromArgb(204, 212, 231)
    Public colorMedio As System.Drawing.Color = Color.FromArgb(132, 165, 255)
    Public colorScuro As System.Drawing.Color = Color.FromArgb(163, 175, 206)
    Public colorGiallo As System.Drawing.Color = Color.FromArgb(255, 250, 250, 150)
    Public colorRighe As System.Drawing.Color = Color.FromArgb(214, 220, 242)
    ''' <summary>
    ''' Color is a structure, so these aliases copy the palette values at initialization, and later
    ''' changes to colorGiallo or colorScuro do not reach them.
    ''' </summary>
    Public colorSelection As System.Drawing.Color = colorGiallo
    Public colorForeSelection As System.Drawing.Color = Color.Black
    Public colorSelectionCell As System.Drawing.Color = Color.FromArgb(172, 187, 244)
    Public colorBackground As System.Drawing.Color = colorScuro
    Public colorGrid As System.Drawing.Color = Color.SteelBlue
    Public colorHeader As System.Drawing.Color = colorChiaro


    ''' <summary>
    ''' Reading My.Forms.frmMDI creates that form's default instance if none exists yet. The ADODB
    ''' connection is declared on the same line.
    ''' </summary>
    Public gIcon As Icon = My.Forms.frmMDI.Icon, cn As Connection

    ''' <summary>
    ''' The members have no explicit values, so they count from 0 in order (Bilancio = 0 through
    ''' Tasti = 22). Reordering them changes every value after the change.
    ''' </summary>
    Public Enum PagineGuida
        Bilancio
        CambiaDatabase
        CercaAnomalie
        CollegaConto
        ComeCreareDatabase
        ComeCreareRegistrazioni
        ComeModPianoConti
        ComeVisBilancio
        CreaRegApertura
        CreaRegChiusura
        CreditiDebiti
        GestioneBilanci
        Impostazioni
        ModConto
        ModRegistrazione
        PianoConti
        PrimaNota
        ScegliConto
        StampaAltro
        StampaLibroGiornale
        StampaSchedaConto
        StampaSituazioneContabile
        Tasti
    End Enum
End Module
