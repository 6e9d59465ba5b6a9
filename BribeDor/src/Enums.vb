''' <summary>
''' Languages of the character maps and networks. Stored as an integer in the network, map and
''' exception files, and found there by the full name BribeDor.LanguageType.
''' </summary>
Public Enum LanguageType
    English = 0
    Spanish = 1
    Italian = 2
    French = 3
    German = 4
    Swedish = 5
End Enum

''' <summary>
''' Character sets. The order is fixed: 4 means all sets (Mapping, Engine, Character).
''' </summary>
Public Enum CaseType
    UpperCase = 0
    LowerCase = 1
    Numeric = 2
    SpecialCharacters = 3
    AllCharacters = 4
End Enum

''' <summary>
''' Barcode symbologies. All and Any both mean: determine the type from the bars; the field starts
''' at 0, so they are 0.
''' </summary>
Public Enum BarcodeTypes
    All = 0
    Any = 0
    Codabar = 1
    Code128 = 2
    Code128A = 3
    Code128B = 4
    Code128C = 5
    Code39 = 6
    Code39Extended = 7
    Code93 = 8
    Code93Extended = 9
    EAN_13 = 10
    Interleaved2of5 = 11
    Standard2of5 = 12
    UPC_A = 13
End Enum

Public Enum ErrorCorrectionTypes
    None = 0
    IterateBrightness = 1
End Enum

Public Enum ZoneType
    Page = 0
    Section = 1
    Row = 2
    Word = 3
    Column = 4
End Enum

''' <summary>
''' Process runs the whole recognition; Analyze stops after the layout stage.
''' </summary>
Public Enum ProcessType
    Process = 0
    Analyze = 1
End Enum

Public Enum OCRType
    Text = 0
    Barcode = 1
End Enum

Public Enum FormatType
    RowFormat = 0
    ColumnFormat = 1
End Enum

''' <summary>
''' Result of decoding one barcode; 0 is success.
''' </summary>
Public Enum StatusCodeTypes
    No_Error = 0
    Invalid_Barcode = 1
    Invalid_CheckSum_Value = 2
    Invalid_Data_Character = 3
    Invalid_Start_Character = 4
    Invalid_Start_Stop_Characters = 5
    Invalid_Stop_Character = 6
    Results_Less_Than_Three_Characters = 7
    Unable_To_Translate = 8
    Undefined_Barcode = 9
End Enum

''' <summary>
''' Role of one decoded barcode character; 0 is a character whose role was never set.
''' </summary>
Public Enum CharacterTypes
    InvalidCharacter = 0
    DataCharacter = 1
    CheckSumCharacter = 2
    FunctionCharacter = 3
    SecondCharacter = 4
    SentinalCharacter = 5
    StartCharacter = 6
    StartStopCharacter = 7
    StopCharacter = 8
End Enum

''' <summary>
''' Named rules of MapItem.CustomRule; the numbered rules 1-12 are compared as literals in
''' Attributes, so these keep apart from them.
''' </summary>
Public Enum RuleType
    None = 0
    EnforceHoleOrientation = 3
    EnforceZones = 9
End Enum

''' <summary>
''' MapItem.NumberOfDots read as a type.
''' </summary>
Public Enum DotType
    None = 0
    Dot = 1
    Diaeresis = 2
End Enum

''' <summary>
''' Three-way switch of the barcode options; Ignore leaves the choice to the symbology.
''' </summary>
Public Enum TriState
    [False] = 0
    [True] = -1
    Ignore = -2
End Enum

''' <summary>
''' Products of the licence: VerifyRegistered takes 0 for text, 1 for barcodes, 2 for either.
''' </summary>
Public Enum ProductTypes
    Text = 0
    Barcode = 1
End Enum
