''' <summary>
''' Enumerations and two small structures used as shared codes across the program. Each enum fixes a
''' set of named integer values. The structures pair positions with an enumEdge or a type string.
''' Members without explicit values number from 0 upward, so the integer behind a name depends on
''' member order.
''' </summary>
Public Enum enumSectionTensionSide
    eTop
    eBottom
End Enum
''' <summary>
''' enumLicensStatus
''' </summary>
Public Enum enumLicensStatus
    eLicenseOk
    eLicenseExpiresSoon
    eLicenseExpired
    eLicenseNotForThisApplication
End Enum
''' <summary>
''' enumLicensDownloadStatus
''' </summary>
Public Enum enumLicensDownloadStatus
    eLicenseDownloadOk
    eLicenseDownloadIncorrectData
    eLicenseDownloadNoConnection
End Enum
''' <summary>
''' enumVersionValidity
''' </summary>
Public Enum enumVersionValidity
    eLocalNewer 'lokal version senare än version på nät: 0
    eLatestInstalled 'lokal version är senaste: 1
    eServerNewer 'version på nät senare än lokal version: 2
    eError 'fel: 3
End Enum

''' <summary>
''' Explicit values make these members convert to 1, 3 and 5 rather than 0, 1 and 2.
''' </summary>
Public Enum enumLinjeTjocklek
    efin = 1
    etjock = 3
    egrov = 5
End Enum

Public Enum enumReportType
    eRapport
    eStatikRapport
    eBetongRapport
End Enum
Public Enum enumKant
    eok = 0
    euk = 1
    ebyg = 2
    eokLag2 = 3
    eukLag2 = 4
End Enum

Public Enum enumLanguage
    En
    Sv
End Enum
Public Enum evctekv
    e035
    e040
    e045
    e050
    e055
    e060
    e090
End Enum
Public Enum enumSectionType
    ematt
    eTra
    estal
    eBetong
    eTakplt
    eIyArea
End Enum
''' <summary>
''' eTop is 0 and eBottom is 1 here and in enumSectionTensionSide, while enumEdge uses 1 and 2, so
''' converting between them by integer value shifts the side.
''' </summary>
Public Enum enumSectionSide
    eTop
    eBottom
End Enum
Public Enum enumSide
    Left = 1
    Right = 2
End Enum
Public Enum enumTvarSnittsTyper
    eRegtangulart = 1
    eT_tvarsnitt = 2
    eKant_balk = 3
    esoff_balk = 4
    e8_kantigt = 5
    eI_tvarsnitt = 6
    eplatta = 7
    eTragBalk = 8
    ePlattbalk = 9
    eI_tvarsnitt_delta = 10
End Enum
''' <summary>
''' Counting on from 1 gives eI_tvarsnitt_delta 10, eIyArea 11, eStalProfil 12 and eTraProfil 13, so
''' the first ten values match enumTvarSnittsTyper member for member.
''' </summary>
Public Enum enumMaterialType
    eRegtangulart = 1
    eT_tvarsnitt
    eKant_balk
    esoff_balk
    e8_kantigt
    eI_tvarsnitt
    eplatta
    eTragBalk
    ePlattbalk
    eI_tvarsnitt_delta
    eIyArea
    eStalProfil
    eTraProfil
End Enum
Public Enum enumNodeType
    eFastinspänd = 0
    eStod = 1
    eRullstod = 2
    eGerberLed = 3
    eXriktning = 4
    eLedatUpplag = 5
    eElastisktUpplag = 6
    eFriande = 7
    eRotationsfjäder = 8
End Enum
''' <summary>
''' Counting on from 0, the seventeen members run up to SS260s at 16.
''' </summary>
Public Enum enumRebarType
    B500B = 0
    K500
    K500AB_W
    K500C_T
    K600B_T
    KS40
    KS40S
    K50
    KS60
    KS60S
    KS600S
    KS600ST
    NK500AB_W
    NS500
    NPS500
    S420a
    SS260s
End Enum
''' <summary>
''' Implicit numbering makes ToManyLayers 4 and SectionError 5, unlike 1 and 3 in
''' enumRebarStatusCode, so codes with the same name don't convert into each other by value.
''' </summary>
Public Enum enumSLSStatusCode
    Ok
    I
    II
    III
    ToManyLayers
    SectionError
End Enum
Public Enum enumRebarStatusCode
    Ok = 0
    ToManyLayers = 1
    ColumnInstable = 2
    SectionError = 3
    InternalError = 4
End Enum
Public Structure structAsInlagd
    ''' <summary>
    ''' A default structure leaves Edge at 0, which matches neither top nor bottom.
    ''' </summary>
    Dim Edge As enumEdge 'T=top, B=bottom, R= right, L = left
    Dim xbeg As Single
    Dim xend As Single
    Dim Aso As Single 'áreas needed [m2]
End Structure
Public Structure structForcKrd
    Dim xkrd As Single
    Dim typ As String
End Structure
''' <summary>
''' top is 1 and bottom is 2, so loops run top To bottom and KRVTAB reads 1 as top.
''' </summary>
Public Enum enumEdge
    top = 1
    bottom = 2
End Enum
Public Enum enumDialogStatus
    eBreak
    eNext
    ePrevious
End Enum
Public Enum enumElement
    eBetongElement
End Enum
Public Enum enumGraphics
    eBeam
    eCurtailmentDiagram
    eSection
    eMomentDiagram
    eMomentTvarDiagram
    eTvarkraftDiagram
    eNedbojningDiagram
    ePrinter
    ePrintCurtailment
End Enum
''' <summary>
''' LTB is web crushing (livtryckbrott): VEd above VRd,max.
''' </summary>
Public Enum enumAsvFmStatusCode
    Ok
    LTB
End Enum
Public Enum enumDiagramTyp
    eas
    emoment
    etvarkraft
    enedbojning
End Enum
Public Enum enumFarg
    eBlack
    eWhite
    eRed
    eGreen
    eBlue
    eMagenta
    eGray
    eLightGray
    eYellow
End Enum
Public Enum enumAlignHorizontalText
    eLeft
    eCenter
    eRight
End Enum
Public Enum enumAlignVerticalText
    eTop
    eCenter
    eBottom
End Enum
