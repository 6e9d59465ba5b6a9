' Wraps a text and barcode recognizer as a Windows Forms component: callers load an image, set
' filter, character-set and licence properties, then run Process or Analyze directly or through
' Process_Start and Process_Analyze on a worker thread. Each run copies BitmapImage, preprocesses
' it with m_bmp and hands it to m_segment. It then either scores every glyph with four per-class
' engines plus a complete-set engine, or decodes bars through m_barcode. Analyze repeats the text
' path over resize, brightness and contrast settings and ranks the runs as AnalyzeItem records.
' Register and VerifyRegistered gate what Text returns. Progress, abort and error state sit in
' plain fields shared with the worker thread.
Option Strict Off
Imports System
Imports System.ComponentModel

Public NotInheritable Class OCR
    Inherits System.ComponentModel.Component
    Private Const c_IncrementStatusMargin As Integer = 5
    ''' <summary>
    ''' Percentage points added to Progress right after segmentation in both ProcessText and
    ''' ProcessBarcode, which moves it from 5 to 25 when Analyze is not running.
    ''' </summary>
    Private Const c_LoadThinImageProgress As Integer = 20
    ''' <summary>
    ''' Share of the progress bar spread over recognized glyphs by SetProgressCount: glyph i of imax
    ''' maps to 25 + i * 70 \ imax, so the last glyph lands on 95 before the Finally blocks set 100.
    ''' </summary>
    Private Const c_BarcodeProgress As Integer = 70
    Private Const c_FinalizeProgress As Integer = 10
    Private Const c_Key As String = "<encryption-key>"


    ''' <summary>
    ''' Barcode decoder; it shares m_segment's bar list and receives BarcodeType, ErrorCharacter and
    ''' the checksum and display options through this component's properties.
    ''' </summary>
    Private m_barcode As Barcode
    ''' <summary>
    ''' Segmentation object created first in Initialize because DBG, Attributes and Barcode are
    ''' built around it; most size and filter properties of this component read and write straight
    ''' through to it.
    ''' </summary>
    Private m_segment As Segment
    ''' <summary>
    ''' Bitmap helper that preprocesses each pass's copy of the image, crops regions, loads files
    ''' and renders text to images for demo output and the Analyze report.
    ''' </summary>
    Private m_bmp As BMP
    Private m_dbg As DBG
    ''' <summary>
    ''' Receives each glyph and its word after the class networks have voted, and holds references
    ''' to the engines that VerifyNetworks assigns to it.
    ''' </summary>
    Private m_attributes As Attributes
    ''' <summary>
    ''' Looked up by a glyph's hash string in ProcessElement to get the lists of codes passed to the
    ''' class engines and to the element.
    ''' </summary>
    Private m_exceptionlist As ExceptionList
    Private m_g As New Globalizer
    ''' <summary>
    ''' Set only by SetPictureBox; both LoadPictureBox overloads read it through the PictureBox
    ''' property, so SetPictureBox has to run first.
    ''' </summary>
    Private m_pictureBox As Picture
    ''' <summary>
    ''' Last ListView handed to any SetListView method; each of those methods clears it before DBG
    ''' fills it again.
    ''' </summary>
    Private m_listViewResults As System.Windows.Forms.ListView
    ''' <summary>
    ''' Seeded with day times month like every helper built in Initialize; it also carries the
    ''' registration fields, decrypts barcode text and records whether Register succeeded through
    ''' Velner.
    ''' </summary>
    Private m_autoscale As New AutoScaleImage(System.DateTime.Now.Day * System.DateTime.Now.Month)
    Private m_chez As Chez
    Private components As System.ComponentModel.Container  'Required by the Component Designer

#Region "  Private Variables "   '*******************************************************************************

    ''' <summary>
    ''' Result of the last text or barcode run; Text only returns it when the licence checks in
    ''' _Text pass, and AnalyzeResults clears it after each sweep step.
    ''' </summary>
    Private m_text As String = ""       'Stores NewText
    ''' <summary>
    ''' Running glyph total of the last ProcessText run, including glyphs later marked Ignore; 0
    ''' makes ValidateRecognize report result code 2 and makes Analyze throw before sweeping.
    ''' </summary>
    Private m_Count As Integer          'Results of NewText Count
    ''' <summary>
    ''' Turns m_segment.SetDebug on for the next run; the Statistics setter forces it off when
    ''' VerifyRegistered fails.
    ''' </summary>
    Private m_DoStatistics As Boolean
    ''' <summary>
    ''' When either flag is true, _Text returns the real result and neither ProcessText nor
    ''' ProcessBarcode swaps it for DemoMessage.
    ''' </summary>
    Private m_reg As Boolean
    Private m_demo As Boolean

    ''' <summary>
    ''' 0 valid text, 1 text that m_segment.PG.ValidateText rejected, 2 no glyphs, 3 validation
    ''' threw; TextResultsStatusMessage turns it into a message.
    ''' </summary>
    Private m_resultcode As Integer
    ''' <summary>
    ''' Licence state of the last run: 1 when Register returned 1, 11 or any other code above 1
    ''' copied from Register, 98 when VerifyRegistered failed and 99 when the activation key did not
    ''' match the computer ID under a debugger.
    ''' </summary>
    Private m_BitmapType As Integer

    Private m_bitmapfile As String = ""
    ''' <summary>
    ''' The loaded image; every processing pass preprocesses a new copy of it, so repeated passes
    ''' and Analyze sweeps all start from the same pixels.
    ''' </summary>
    Private m_bitmap As New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Output of the latest PreProcess call, published as BitmapImageProcessed and assigned to
    ''' m_segment.SegmentBitmap before ToVector.
    ''' </summary>
    Private m_bitmap2 As New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Image shown when the result is replaced by DemoMessage: the recognized text rendered by
    ''' m_bmp, or the barcode's demo bitmap.
    ''' </summary>
    Private m_BitmapDemo As New System.Drawing.Bitmap(1, 1)

    ''' <summary>
    ''' Value of FontColorContrast; m_segment.ColorContrast is updated together with it.
    ''' </summary>
    Private m_StaticColorContrast As Integer
    Private m_fontcolor As System.Drawing.Color = System.Drawing.Color.Black

    ''' <summary>
    ''' Last worker thread started by Process_Start or Process_Analyze; the same thread is returned
    ''' so callers can join it or poll Progress.
    ''' </summary>
    Public Process_Thread As System.Threading.Thread
    ''' <summary>
    ''' Cooperative stop flag read inside the glyph, bar and sweep loops; when true, catch blocks
    ''' skip rethrowing or recording errors so an aborted run ends quietly.
    ''' </summary>
    Private m_abort As Boolean
    ''' <summary>
    ''' Progress in percent, 0 to 100, written by the worker and read through Progress; during
    ''' Analyze only the sweep loop moves it.
    ''' </summary>
    Private m_ProgressPosition As Integer
    ''' <summary>
    ''' Set with m_threaderrormessage when a threaded run fails, because an exception thrown on the
    ''' worker thread would reach no caller.
    ''' </summary>
    Private m_threaderror As Boolean
    Private m_threaderrormessage As String = ""
    ''' <summary>
    ''' True for runs started through Process_Start or Process_Analyze and false for Process and
    ''' Analyze; it decides whether failures are thrown or recorded in ThreadError and
    ''' ThreadErrorMessage.
    ''' </summary>
    Private m_SetPropertiesAutomatically As Boolean

#End Region        '******************************************************************************************

#Region "  Default Settings "   '**********************************************************************************

    Private m_language As LanguageType
    ''' <summary>
    ''' Overwritten by SetFiles with the language prefix chosen for the current Language.
    ''' </summary>
    Private m_SetDirectory As String = c.aau
    Private m_DefaultFolder As String = ""

    ''' <summary>
    ''' Prefix strings, one per language, that SetFiles picks from and puts in front of every map
    ''' and network file name.
    ''' </summary>
    Private m_Lang_English As String = c.aaw
    Private m_Lang_Spanish As String = c.aay
    Private m_Lang_Italian As String = c.aba
    Private m_Lang_French As String = c.abc
    Private m_Lang_German As String = c.abe
    Private m_Lang_Swedish As String = c.abg

    ''' <summary>
    ''' Full path of the character map, built by SetFiles; the complete-set engine and the Manager
    ''' used by GetCharacterSet and SetCharacterSet both load from it.
    ''' </summary>
    Private m_AllPathFile As String = ""
    ''' <summary>
    ''' Base name of the map file; the extension below is appended by ReturnFileName.
    ''' </summary>
    Private m_SetMap As String = c.abi
    Private m_MapExtension As String = "chr"
    Private m_MapFile As String = ""
    Private m_SetCharacterSet As String = c.abk
    Private m_SetUpperCase As String = c.abm
    Private m_SetLowerCase As String = c.abo
    Private m_SetNumeric As String = c.abq
    Private m_SetSpecial As String = c.abs
    Private m_NetworkExtension As String = "ocrb" ' BPN loads only .ocrb files
    ''' <summary>
    ''' Network file paths filled by SetFiles; VerifyNetworks passes them to the Engine
    ''' constructors, so they must be set before the first engine is built.
    ''' </summary>
    Private m_UpperCaseNetwork As String = ""
    Private m_LowerCaseNetwork As String = ""
    Private m_NumericNetwork As String = ""
    Private m_SpecialNetwork As String = ""
    Private m_AllNetwork As String = ""

    ''' <summary>
    ''' Each flag decides whether its class engine is created by VerifyNetworks and queried for
    ''' every glyph; ProcessText throws when all four are false.
    ''' </summary>
    Private m_AnalyzeUpperCaseCharacters As Boolean = True
    Private m_AnalyzeLowerCaseCharacters As Boolean = True
    Private m_AnalyzeNumericCharacters As Boolean = True
    Private m_AnalyzeSpecialCharacters As Boolean = True
#End Region  '******************************************************************************************

#Region "  Neural Networks  "   '**************************************************************************
    ''' <summary>
    ''' Class engines built lazily by VerifyNetworks and disposed by InitializeNetworkFiles; each
    ''' exists only if its class flag was true on a call to VerifyNetworks.
    ''' </summary>
    Private m_UpperCaseNetworkEngine As Engine
    Private m_LowerCaseNetworkEngine As Engine
    Private m_NumericNetworkEngine As Engine
    Private m_SpecialNetworkEngine As Engine
    ''' <summary>
    ''' Engine for the complete character set; the class engines are built from its MP, it resolves
    ''' every code to a map item, and ProcessPointOverlay reruns glyphs through it.
    ''' </summary>
    Private m_AllNetworkEngine As Engine
#End Region  '******************************************************************************************

#Region "  Barcode "  '****************************************************************************************
    ''' <summary>
    ''' Copied into m_barcode.BarcodeType at the start of every barcode pass, so changes apply on
    ''' the next run.
    ''' </summary>
    Private m_barcodetypes As BarcodeTypes
    Private m_errorcorrection As ErrorCorrectionTypes
    ''' <summary>
    ''' Selects ProcessType.Analyze or normal processing; in Analyze mode ProcessText stops after
    ''' the layout level named by Zone.
    ''' </summary>
    Private m_outputformat As FormatType
    ''' <summary>
    ''' True only while Analyze_Process runs; it keeps ProcessText, ProcessBarcode and
    ''' SetProgressCount from moving Progress, lets _Text return real text, and skips the demo swap
    ''' in ProcessText.
    ''' </summary>
    Private m_RunningAnalyze As Boolean
#End Region  '****************************************************************************************

#Region "  Analyze Properties "   '********************************************************************************

    ''' <summary>
    ''' Lets MatchTextAndLayoutWithBlackWhiteColors replace the sweep ranges from the baseline run's
    ''' largest glyph; when false the ranges set by the caller are used unchanged.
    ''' </summary>
    Private m_analyzeAutomatic As Boolean = True
    Private m_analyzeResults As String = ""
    ''' <summary>
    ''' Report bitmap produced by ReconcileResults at the end of an Analyze run and returned by
    ''' AnalzyeResultsDemo.
    ''' </summary>
    Private m_analyzeBitmap As New System.Drawing.Bitmap(1, 1)
    Private m_analyzelistview As New System.Windows.Forms.ListView
    Private m_analyzeResultsCode As Integer
    ''' <summary>
    ''' Largest glyph count the Analyze baseline may find; above it Analyze_Process throws before
    ''' any sweep.
    ''' </summary>
    Private m_analyzeListMain As Integer = 100
    Private m_analyzeMaxHeight As Integer
    Private m_analyzeMaxWidth As Integer
    Private m_analyzeMaxSize As Integer
    Private m_analyzeResultsMultiLine As Boolean
    Private m_analyzeResultsVerbose As Boolean

    Private m_analyzeBrightness As Boolean = True
    Private m_analyzeDefaultBrightness As Double = 7
    Private m_analyzeStartingBrightness As Double = 5
    Private m_analyzeEndingBrightness As Double = 9
    Private m_analyzeIncrementsBrightness As Double = 0.5

    Private m_analyzeResizeBitmap As Boolean = True
    ''' <summary>
    ''' SetDefaults sets AnalyzeStartingResizeBitmap to 1.0, so after construction the resize sweep
    ''' starts at 1.0 rather than at the 0.5 given to the field here.
    ''' </summary>
    Private m_analyzeDefaultResizeBitmap As Decimal = 1.0D
    Private m_analyzeStartingResizeBitmap As Decimal = 0.5D
    Private m_analyzeEndingResizeBitmap As Decimal = 3.0D
    Private m_analyzeIncrementsResizeBitmap As Decimal = 0.5D

    Private m_analyzeFontColorContrast As Boolean = True
    Private m_analyzeDefaultFontColorContrast As Integer = 200
    Private m_analyzeStartingFontColorContrast As Integer = 50
    Private m_analyzeEndingFontColorContrast As Integer = 300
    Private m_analyzeIncrementsFontColorContrast As Integer = 50

#End Region '*************************************************************************************

#Region "  Processing Settings "   '********************************************************************************
    ''' <summary>
    ''' Prefix that _demomessage puts in front of its message; ProcessText and ProcessBarcode fill
    ''' it with the Register code when a licence check stops the run, and clear it when Register
    ''' returned 1.
    ''' </summary>
    Private m_ExceptionDefault As String = ""
    Private m_OCRType As BribeDor.OCRType
    ''' <summary>
    ''' Compared with ProcessType.Analyze in ProcessText to stop the layout calculation early.
    ''' </summary>
    Private m_processoptions As ProcessType
    ''' <summary>
    ''' Layout level at which ProcessText stops when ProcessOptions is Analyze; the default Column
    ''' stops after columns are calculated, before any glyph is recognized.
    ''' </summary>
    Private m_Zone As ZoneType = ZoneType.Column
    Private m_Deskew As Boolean
    ''' <summary>
    ''' Angle limits passed to PreProcess together with Deskew on text runs only; barcode runs pass
    ''' 0 and 0 with deskew off.
    ''' </summary>
    Private m_DeskewMinimumAngle As Integer = 2
    Private m_DeskewMaximumAngle As Integer = 20

    ''' <summary>
    ''' Brightness, margin and step that the ErrorCorrection setter applies when switching between
    ''' None and IterateBrightness.
    ''' </summary>
    Private m_BrightnessDefault As Double = 7
    Private m_BrightnessIterateStart As Double = 6
    Private m_BrightnessIterateMargin As Double = 2
    Private m_BrightnessIterateIncrements As Double = 0.5
    Private m_StaticBrightness As Double = 7
    ''' <summary>
    ''' Brightness divided by ten; the Brightness setter keeps it in step and both processing paths
    ''' assign it to m_segment.Brightness before ToVector.
    ''' </summary>
    Private m_BrightnessInc As Double = 0.7F
    ''' <summary>
    ''' Span above Brightness that Process_Process sweeps in barcode mode; 0 limits the sweep to a
    ''' single pass.
    ''' </summary>
    Private m_BrightnessMargin As Double
    Private m_BrightnessMarginPercent As Double
    Private m_BrightnessMarginIncrements As Double
    Private m_BrightnessMarginIncrementsPercent As Double

    Private m_errordisplay As Boolean
    ''' <summary>
    ''' Character written for unrecognized barcode characters; ErrorCharacter maps ChrW(0) to this
    ''' same "?".
    ''' </summary>
    Private m_errorcharacter As Char = "?"c
    ''' <summary>
    ''' Switches for the per-glyph and per-word stages in ProcessElement and ProcessText:
    ''' attributes, exception lookups, zone rules and statistical rules.
    ''' </summary>
    Private m_attributeanalysis As Boolean = True
    Private m_ExceptionAnalysis As Boolean = True
    Private m_ZoneAnalysis As Boolean = True
    Private m_StatisticalAnalysis As Boolean = True
    Private m_Analysis As Boolean = True
    ''' <summary>
    ''' MinimumConfidence; ProcessText converts it once per run into m_ConfidenceProbability, and a
    ''' glyph whose four class scores are all below that value is marked Ignore.
    ''' </summary>
    Private m_confidencemapping As Decimal = 0.0000001D
    Private m_ConfidenceProbability As Double
    ''' <summary>
    ''' Starts as a one-element array holding 0; ProcessElement passes it on for every glyph, and
    ''' ProcessCharacterExceptions skips entries that are not above 0, so the default adds no
    ''' exceptions.
    ''' </summary>
    Private m_AlternateExceptionList(0) As Integer
    ''' <summary>
    ''' Factor passed to PreProcess for both text and barcode passes; the ResizeBitmap setter keeps
    ''' it above 0.
    ''' </summary>
    Private m_resize As Decimal = 1.0D
    ''' <summary>
    ''' Page passed to PreProcess for barcode runs and to file loading; text runs always pass page
    ''' 1.
    ''' </summary>
    Private m_PageNumber As Integer = 1
    Private m_PageCount As Integer = 1
#End Region '*************************************************************************************

#Region "  AnalyzeItem class  "        '**************************************************************************

    ''' <summary>
    ''' One scored run of the Analyze sweep: the settings it used, its text and the totals
    ''' AnalyzeElements collected, plus the ranking fields that CollectList, CollectTotals and
    ''' CollectResults fill in later.
    ''' </summary>
    Public Class AnalyzeItem
        Implements System.IComparable
        Public Results As String = ""
        Public ResultsTrim As String = ""
        Public Brightness As Double
        Public FontColorContrast As Integer
        Public ResizeBitmap As Decimal
        Public MaximumWidth As Integer
        Public MaximumHeight As Integer
        Public MaximumSize As Integer
        Public CharacterCount As Integer
        Public InvalidCharacterCound As Integer
        Public ValidCharacterCount As Integer
        Public IgnoreCount As Integer
        Public DespeckledCount As Integer
        ''' <summary>
        ''' Sum over non-ignored glyphs of the score from the class each glyph was assigned to;
        ''' Winners2 holds the same sum for the second scores rewritten by ProcessPointOverlay.
        ''' </summary>
        Public Winners As Double
        Public Winners2 As Double
        ''' <summary>
        ''' Sum of the scores of the three classes each glyph was not assigned to; Losers2 is the
        ''' same sum for the second scores.
        ''' </summary>
        Public Losers As Double
        Public Losers2 As Double

        Public SpecialCharacterCount As Integer
        ''' <summary>
        ''' Marked by CollectList for runs with too many special characters or an outlying glyph
        ''' count; SortList removes marked items.
        ''' </summary>
        Public Deleted As Boolean
        Public DisqualifyCount As Integer
        ''' <summary>
        ''' Set only for runs whose Winners reaches half the best Winners in CollectList: Winners
        ''' plus Winners2, and Losers.
        ''' </summary>
        Public Winners3 As Double
        Public Losers3 As Double
        Public Winner As Boolean
        ''' <summary>
        ''' Number of runs, itself included, with exactly the same Results; DuplicateResultCount
        ''' counts runs whose Results have the same length.
        ''' </summary>
        Public DuplicateCount As Integer
        Public DuplicateResultCount As Integer
        ''' <summary>
        ''' Set by CollectTotals to how many runs share the most common glyph count, only on runs
        ''' with that count; all other runs keep 0.
        ''' </summary>
        Public DuplicateResultOrder As Integer
        ''' <summary>
        ''' Used by ReconcileResults so each run appears once in the report, grouped with the runs
        ''' that produced the same text.
        ''' </summary>
        Public Printed As Boolean
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Orders by DuplicateResultOrder and DuplicateCount together: 1 when the other item is
        ''' larger in both, -1 when smaller in both, so ArrayList.Sort puts higher counts first.
        ''' Items larger in one field and smaller in the other compare as 0, as do exact ties.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            'IComparable.CompareTo
            Dim lItem As AnalyzeItem = DirectCast(obj, AnalyzeItem)
            If lItem.DuplicateResultOrder = Me.DuplicateResultOrder AndAlso lItem.DuplicateCount = Me.DuplicateCount Then
                Return 0
            End If

            If lItem.DuplicateResultOrder > Me.DuplicateResultOrder AndAlso lItem.DuplicateCount > Me.DuplicateCount Then
                Return 1
            End If

            If lItem.DuplicateResultOrder < Me.DuplicateResultOrder AndAlso lItem.DuplicateCount < Me.DuplicateCount Then
                Return -1
            End If
            Return 0
        End Function
        Public Sub TrimResults()
            ' Every whitespace character, line breaks included, becomes a space before trimming,
            ' so "A\r\nB" first becomes "A  B".
            Me.ResultsTrim = System.Text.RegularExpressions.Regex.Replace(Me.Results, "\s", " ").Trim
            ' One Replace pass halves runs of spaces: the "A  B" above becomes "A B", and a run of
            ' four spaces becomes two.
            Me.ResultsTrim = Me.ResultsTrim.Replace("  ", " ")
        End Sub

    End Class

#End Region '*************************************************************************************
#Region "  Analyze Classes  "   '******************************************************************************
    ''' <summary>
    ''' Comparer for CollectResults and ReconcileResults; the sort order is chosen by the column
    ''' number passed to the constructor.
    ''' </summary>
    Private Class AnalyzeSort : Implements System.Collections.IComparer
        Enum SortColumns As Integer
            Winners = 0
            Winners2 = 1
            WinnersLosers = 2
        End Enum
        Private m_ColumnNumber As Integer
        Public Sub New(ByVal pSortOrder As Integer)
            Me.m_ColumnNumber = pSortOrder
        End Sub
        Public Function Compare(ByVal lItem As Object, ByVal lItem2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Select Case Me.m_ColumnNumber
                ' Descending by Winners: a smaller Winners on the first item returns 1 and moves
                ' it later, so index 0 holds the highest Winners.
                Case SortColumns.Winners
                    If DirectCast(lItem, AnalyzeItem).Winners = DirectCast(lItem2, AnalyzeItem).Winners Then
                        Return 0
                    End If
                    If DirectCast(lItem, AnalyzeItem).Winners < DirectCast(lItem2, AnalyzeItem).Winners Then
                        Return 1
                    End If
                    If DirectCast(lItem, AnalyzeItem).Winners > DirectCast(lItem2, AnalyzeItem).Winners Then
                        Return -1
                    End If
                    Return 0
                Case SortColumns.Winners2
                    ' Ascending by Winners2 through Double.CompareTo, so CollectResults takes the
                    ' highest Winners2 from the end of the list.
                    Return DirectCast(lItem, AnalyzeItem).Winners2.CompareTo(DirectCast(lItem2, AnalyzeItem).Winners2)
                Case SortColumns.WinnersLosers
                    ' An item goes ahead only when it has both more Winners and fewer Losers than
                    ' the other; any mixed case compares as 0.
                    If DirectCast(lItem, AnalyzeItem).Winners = DirectCast(lItem2, AnalyzeItem).Winners AndAlso DirectCast(lItem, AnalyzeItem).Losers = DirectCast(lItem2, AnalyzeItem).Losers Then
                        Return 0
                    End If
                    If DirectCast(lItem, AnalyzeItem).Winners < DirectCast(lItem2, AnalyzeItem).Winners AndAlso DirectCast(lItem, AnalyzeItem).Losers > DirectCast(lItem2, AnalyzeItem).Losers Then
                        Return 1
                    End If
                    If DirectCast(lItem, AnalyzeItem).Winners > DirectCast(lItem2, AnalyzeItem).Winners AndAlso DirectCast(lItem, AnalyzeItem).Losers < DirectCast(lItem2, AnalyzeItem).Losers Then
                        Return -1
                    End If
                    Return 0
                Case Else
                    ' Any other column number sorts ascending by Winners.
                    Return DirectCast(lItem, AnalyzeItem).Winners.CompareTo(DirectCast(lItem2, AnalyzeItem).Winners)
            End Select
        End Function

    End Class

#End Region

#Region "  CONSTRUCTORS  "      '*********************************************************************************
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        'Required for Windows.Forms Class Component Designer support
        container.Add(Me)
        'This call is required by the Component Designer.
        Me.InitializeComponent()
        ' Initialize must follow InitializeComponent and runs SetDefaults last, because the
        ' property setters it calls write into m_segment and m_barcode.
        Me.Initialize()

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Initialize()
    End Sub

    'Required by the Component Designer
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Builds the helper objects, all sharing m_autoscale and most sharing m_segment, then applies
    ''' default settings; any failure becomes an OCR_LoadException with the inner message appended.
    ''' </summary>
    Private Sub Initialize()
        Try

            ' Created first because the DBG, Attributes and Barcode constructors below take it as
            ' an argument.
            m_segment = New Segment(Now.Day * Now.Month)  'create segmentation object
            m_bmp = New BMP(Now.Day * Now.Month)
            m_dbg = New DBG(m_autoscale, m_segment, Now.Day * Now.Month)
            m_chez = New Chez(m_autoscale, Now.Day * Now.Month)
            m_attributes = New Attributes(m_autoscale, m_segment, Now.Day * Now.Month)
            m_barcode = New Barcode(m_autoscale, m_segment, Now.Day * Now.Month)  'create Barcode object
            m_exceptionlist = New ExceptionList


            ' Runs after every helper exists, since most defaults are stored inside m_segment or
            ' m_barcode.
            SetDefaults()   'Set default values

        Catch ex As Exception
            Throw (New Errors.OCR_LoadException(c.acu & ex.Message))
        End Try

    End Sub

#End Region   '*******************************************************************************************

#Region "  Methods  "       '*********************************************************************************

    ''' <summary>
    ''' Resets settings through the public setters, so their side effects happen too: Brightness
    ''' updates m_segment, BitmapImage passes the new 1x1 image to m_bmp, and DefaultFolder disposes
    ''' any loaded engines. Errors are wrapped and thrown unless an abort is pending.
    ''' </summary>
    Public Sub SetDefaults()

        Try
            Me.Abort = False
            Me.AnalyzeBrightnessIncrements = 0.5
            Me.AnalyzeDefaultBrightness = 7
            Me.AnalyzeDefaultResizeBitmap = 1.0D
            Me.AnalyzeEndingBrightness = 9
            Me.AnalyzeEndingResizeBitmap = 3D
            Me.AnalyzeResizeBitmapIncrements = 0.5D
            Me.AnalyzeStartingBrightness = 5
            Me.AnalyzeStartingFontColorContrast = 50
            Me.AnalyzeStartingResizeBitmap = 1.0D
            ' Replaces any loaded image with a 1x1 bitmap, so an image must be loaded again after
            ' calling SetDefaults.
            Me.BitmapImage = New System.Drawing.Bitmap(1, 1)
            ' The BitmapImageFile setter ignores blank values, so this leaves the file name as it
            ' was.
            Me.BitmapImageFile = ""
            Me.Brightness = 7
            Me.BrightnessMargin = 0.0
            Me.BrightnessMarginIncrements = 0.0
            Me.CalculateChecksum = TriState.Ignore
            ' The DefaultFolder setter calls InitializeNetworkFiles, so any loaded engines are
            ' disposed and VerifyNetworks rebuilds them from the new paths on the next text run.
            Me.DefaultFolder = ""
            Me.DisplayChecksum = False
            Me.DisplayErrors = False
            Me.EnforceSpaceRules = False
            Me.ErrorCharacter = "?"c
            ' Changing from IterateBrightness to None also resets Brightness, BrightnessMargin and
            ' BrightnessMarginIncrements; from None to None nothing else changes.
            Me.ErrorCorrection = ErrorCorrectionTypes.None
            Me.FontColor = System.Drawing.Color.Black
            Me.FontColorContrast = 0
            ' The Language setter only reinitializes network files when the value differs from the
            ' current one.
            Me.Language = LanguageType.English
            Me.MaximumBarHeight = 500
            Me.MaximumBarWidth = 100
            Me.MaximumCharacters = 5000
            Me.MaximumHeight = 150
            Me.MaximumSize = 10000
            Me.MaximumWidth = 150
            Me.MinimumBarHeight = 20
            Me.MinimumBarWidth = 1
            Me.MinimumConfidence = 0.0000001D
            Me.MinimumHeight = 1
            Me.MinimumSize = 2
            Me.MinimumSpace = 4
            Me.MinimumWidth = 1
            Me.RemoveHorizontal = 0
            Me.RemoveVertical = 0
            Me.ResizeBitmap = 1.0D
            Me.SectionHorizontalSpace = 1.5
            Me.SectionVerticalSpace = 1.5
            Me.StartStopCodesCharacter = "*"
            Me.StartStopCodesDisplay = False
            Me.StartStopCodesRequired = False
            Me.Statistics = False
            Me.ThinCharacters = True
        Catch ex As Exception
            If (Not m_abort) Then
                Throw New Errors.OCR_Exception(c.acw & ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Disposes only the designer container; the engines are released by InitializeNetworkFiles,
    ''' not here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region   '*******************************************************************************************

#Region "  PROPERTIES  "   '******************************************************************************

    ''' <summary>
    ''' Text mode returns m_text when the text licence verifies, either flag is set, or Analyze is
    ''' running and needs the real text. Barcode mode decrypts m_barcode.Text under the same checks,
    ''' without the Analyze exception. Otherwise DemoMessage is returned; each call runs Register(0)
    ''' again through VerifyRegistered.
    ''' </summary>
    Private Function _Text() As String
        ' Returns the results of the last segmentation and recognition as a string
        If Me.OCRType = BribeDor.OCRType.Text Then
            If VerifyRegistered(BribeDor.ProductTypes.Text) OrElse Me.m_reg OrElse Me.m_demo OrElse Me.m_RunningAnalyze Then   'Verifies correct registration  for transmission
                Return Me.m_text
            End If
        Else
            If VerifyRegistered(BribeDor.ProductTypes.Barcode) OrElse Me.m_reg OrElse Me.m_demo Then   'Verifies correct registration  for transmission
                Return Me.m_autoscale.Decrypt(Me.m_barcode.Text, c.acy)
            End If
        End If
        Return Me.DemoMessage
    End Function

    Private Function _AnalyzeResults() As String
        Return Me.m_analyzeResults
    End Function

    Private Function _AnalyzeBitmap() As System.Drawing.Bitmap
        Return Me.m_analyzeBitmap
    End Function
    ''' <summary>
    ''' Returns the ListView created with the component; the local one built here is not what
    ''' callers receive.
    ''' </summary>
    Private Function _AnalyzeListMain() As System.Windows.Forms.ListView
        Dim l_List As New System.Windows.Forms.ListView
        Return Me.m_analyzelistview
    End Function
#End Region   '*******************************************************************************************

#Region "  PUBLIC METHODS  "   '**************************************************************************

    ''' <summary>
    ''' Clears the abort flags on this component, m_segment and m_barcode, resets the error state
    ''' and sets m_SetPropertiesAutomatically so failures are recorded rather than thrown, then
    ''' starts Process_Process on a new thread. If the thread cannot start, ThreadError is set and
    ''' Nothing is returned.
    ''' </summary>
    Public Function Process_Start() As System.Threading.Thread
        'Start Process in Thread
        'This method starts the active thread.

        Try
            Me.m_abort = False
            Me.m_ProgressPosition = 0         ' Reset the progress counter to zero
            Me.m_segment.Abort = False
            Me.m_barcode.Abort = False
            Me.m_SetPropertiesAutomatically = True
            Me.m_threaderror = False
            Me.m_threaderrormessage = ""
            ' Start the process thread
            Me.Process_Thread = New System.Threading.Thread( _
                                    New System.Threading.ThreadStart(AddressOf Me.Process_Process))
            Me.Process_Thread.Start()
            Return Me.Process_Thread

        Catch ex As Exception
            Me.m_threaderror = True
            Me.m_threaderrormessage = (c.ada & ex.Message)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same setup as Process_Start but the thread runs Analyze_Process; a failure to start is
    ''' reported through ThreadError with a different message prefix.
    ''' </summary>
    Public Function Process_Analyze() As System.Threading.Thread
        'Start Analyze in Thread
        'This method starts the active thread.

        Try
            Me.m_abort = False
            Me.m_ProgressPosition = 0         ' Reset the progress counter to zero
            Me.m_segment.Abort = False
            Me.m_barcode.Abort = False
            Me.m_SetPropertiesAutomatically = True
            Me.m_threaderror = False
            Me.m_threaderrormessage = ""
            ' Start the process thread
            Me.Process_Thread = New System.Threading.Thread( _
                                    New System.Threading.ThreadStart(AddressOf Me.Analyze_Process))
            Me.Process_Thread.Start()
            Return Me.Process_Thread

        Catch ex As Exception
            Me.m_threaderror = True
            Me.m_threaderrormessage = (c.adc & ex.Message)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Does not stop the thread: it sets the flags that the loops check, so the worker leaves at
    ''' its next check and catch blocks skip rethrowing. Process_Process clears m_abort when it
    ''' starts, so an abort requested before that point is lost.
    ''' </summary>
    Public Sub Process_Abort(ByVal pThread As System.Threading.Thread)
        'Abort Current Thread
        'This method terminates the active thread
        Me.m_abort = True
        Me.m_segment.Abort = True
        Me.m_barcode.Abort = True
    End Sub
    ''' <summary>
    ''' Runs processing on the calling thread; with m_SetPropertiesAutomatically false, failures
    ''' inside Process_Process are thrown, then wrapped again here unless an abort is pending.
    ''' </summary>
    Public Sub Process()
        'Process Image
        'This method segments an image and retrieves Text of Barcodes

        Try
            Me.m_SetPropertiesAutomatically = False
            Me.m_threaderror = False
            Me.m_threaderrormessage = ""
            Process_Process()     ' Call the method

        Catch ex As Exception
            If (Not Me.m_abort) Then
                Throw New Errors.OCR_Exception(c.adf & ex.Message)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Runs the Analyze sweep on the calling thread; failures propagate and are wrapped unless an
    ''' abort is pending.
    ''' </summary>
    Public Sub Analyze()
        'Analyze Image
        'This method iterates the filter settings to find the best results

        Try
            Me.m_SetPropertiesAutomatically = False
            Me.m_threaderror = False
            Me.m_threaderrormessage = ""
            Analyze_Process()       ' Call the method

        Catch ex As Exception
            If (Not Me.m_abort) Then
                Throw New Errors.OCR_Exception(c.adh & ex.Message)
            End If
        End Try

    End Sub
    Public Function ToBitmap() As System.Drawing.Bitmap
        'Returns Segmented Text as Bitmap
        Try
            ' VerifyRegistered(2) returns the QuickVerify result whatever ProductID is set, unless
            ' Register already returned 1.
            If Me.VerifyRegistered(2) Then
                Return Me.m_segment.ToBitmap
            Else
                Return New System.Drawing.Bitmap(1, 1)
            End If

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(c.adj & ex.Message)
        End Try
    End Function
    Public Function OriginalSample(ByVal i As Integer) As Vector
        'Returns Original Vector
        Try
            If Me.VerifyRegistered(2) Then
                ' Index i selects an entry in m_segment.HashedOriginalMatrix; a failed licence
                ' check returns a 1x1 Vector instead.
                Return Me.m_segment.HashedOriginalMatrix(i)
            Else
                Return New Vector(1, 1)
            End If

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.adl & ex.Message)
        End Try
    End Function
    Public Function OriginalSampleBitmap(ByVal i As Integer) As System.Drawing.Bitmap
        'Returns Original Vector as a bitmap
        Try
            If Me.VerifyRegistered(2) Then
                Dim myVector As Vector
                myVector = Me.m_segment.HashedOriginalMatrix(i)
                Return myVector.GetBitmap
            Else
                Return New System.Drawing.Bitmap(1, 1)
            End If

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(c.adn & ex.Message)
        End Try
    End Function
    Public Function ReducedSampleBitmap(ByVal i As Integer) As System.Drawing.Bitmap
        'Returns Reduced sample as a bmp

        Try
            ' The reduced sample is the same matrix ProcessElement turns into the hash string fed
            ' to the networks.
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Dim myVector As Vector
                myVector = Me.m_segment.HashedSampleMatrix(i)
                Return myVector.GetBitmap
            Else
                Return New System.Drawing.Bitmap(1, 1)
            End If

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(c.adp & ex.Message)
        End Try
    End Function

    Public Function ReducedSample(ByVal i As Integer) As Vector
        'Returns Reduced Sample from HashTable

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Return Me.m_segment.HashedSampleMatrix(i)
            Else
                Return New Vector(1, 1)
            End If

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.adr & ex.Message)
        End Try
    End Function

    Public Function OriginalSampleString(ByVal i As Integer) As String
        'Returns Original Sample from HashTable

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Dim myVector As Vector
                myVector = Me.m_segment.HashedOriginalMatrix(i)
                ' PrintRTF formats the matrix as text; an unlicensed call returns an empty string
                ' instead.
                Return myVector.PrintRTF()
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.adt & ex.Message)
        End Try
    End Function

    Public Function ThinnedSampleString(ByVal i As Integer) As String
        'Returns Thinned Sample from HashTable

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Dim myVector As Vector
                ' The thinned matrix comes from m_segment.HashList at index i, cast to HashValue.
                myVector = CType(Me.m_segment.HashList(i), HashValue).ThinnedMatrix
                Return myVector.PrintRTF()
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.adv & ex.Message)
        End Try
    End Function


    Public Function ReducedSampleString(ByVal i As Integer) As String
        'Returns Reduced Sample from HashTable

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Dim myVector As Vector
                myVector = Me.m_segment.HashedSampleMatrix(i)
                Return myVector.PrintRTF()
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw New Errors.OCR_Exception(ex.Message)
        End Try
    End Function
    Public Function ReducedSampleToString(ByVal i As Integer) As String
        'Returns Reduced Sample from HashTable

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Text) Then
                Dim myVector As Vector
                myVector = Me.m_segment.HashedSampleMatrix(i)
                ' Vector.ToString is the form ProcessElement trims and feeds to the networks as a
                ' one-bit pattern.
                Return myVector.ToString
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw New Errors.OCR_Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Colors the rectangle from X1,Y1 to X2,Y2 through m_bmp and replaces m_bitmap with the
    ''' result, so later processing passes copy the colored image.
    ''' </summary>
    Public Function SetSampleColor(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As System.Drawing.Bitmap
        'Sets the color of a sample region in the bitmap
        Dim bmp As System.Drawing.Bitmap

        Try
            If Me.VerifyRegistered(BribeDor.ProductTypes.Barcode) = False Then
                bmp = New System.Drawing.Bitmap(1, 1)
            End If
            m_bitmap = Me.m_bmp.SetSampleColor(m_bitmap, X1, Y1, X2, Y2)
            Return m_bitmap

        Catch ex As Exception
            Throw New Errors.OCR_Exception(ex.Message)
        End Try
    End Function

    Public Function SetRegion(ByVal pX As Integer, ByVal pY As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer) As Boolean
        Dim bResult As Boolean

        ' Same as the five-argument overload with rotation 0, which leaves the crop unrotated.
        bResult = Me.SetRegionX(pX, pY, pWidth, pHeight, 0)

        Return bResult

    End Function

    Public Function SetRegion(ByVal pX As Integer, ByVal pY As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal pRotate As Int32) As Boolean
        Dim bResult As Boolean

        bResult = Me.SetRegionX(pX, pY, pWidth, pHeight, pRotate)

        Return bResult

    End Function
    ''' <summary>
    ''' Crops BitmapImage through m_bmp and stores the result in m_bitmap directly, bypassing the
    ''' BitmapImage setter. Only 90, 180 and 270 rotate; any other angle leaves the crop as it is.
    ''' Any exception returns False, and if rotation threw, the crop has already replaced m_bitmap.
    ''' </summary>
    Private Function SetRegionX(ByVal pX As Integer, ByVal pY As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal pRotate As Int32) As Boolean
        'Crops the image to a region and rotates it
        Try
            m_bitmap = Me.m_bmp.SetBitmapRegion(Me.BitmapImage, pX, pY, pWidth, pHeight)
            If pRotate = 90 Then
                m_bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
            ElseIf pRotate = 180 Then
                m_bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            ElseIf pRotate = 270 Then
                m_bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
            End If
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills the ComboBox with m_segment.PG's Section objects from the last text run and selects
    ''' the first; it returns without touching the list when the text licence does not verify.
    ''' </summary>
    Public Sub GetSectionList(ByRef pList As System.Windows.Forms.ComboBox)
        'Reload ComboBox with current Sections
        Dim oSection As Page.Section
        If Me.VerifyRegistered(BribeDor.ProductTypes.Text) = False Then Return

        pList.Items.Clear()

        For Each oSection In Me.m_segment.PG.SectionList
            pList.Items.Add(oSection)
        Next

        If pList.Items.Count > 0 Then
            pList.SelectedIndex = 0
        End If

    End Sub
    Public Function DrawZones(ByVal pZoneType As ZoneType) As System.Drawing.Bitmap
        'Returns Segmented Zones as Bitmap
        Dim bResult As Boolean

        Try
            bResult = Me.VerifyRegistered(BribeDor.ProductTypes.Text)
            ' Each zone level maps to one of m_segment's debug bitmaps; a value not listed returns
            ' a 1x1 bitmap.
            If pZoneType = ZoneType.Page Then Return Me.m_segment.DebugSegmentPageBitmap
            If pZoneType = ZoneType.Section Then Return Me.m_segment.DebugSegmentSectionBitmap
            If pZoneType = ZoneType.Row Then Return Me.m_segment.DebugSegmentRowBitmap
            If pZoneType = ZoneType.Word Then Return Me.m_segment.DebugSegmentWordBitmap
            If pZoneType = ZoneType.Column Then Return Me.m_segment.DebugSegmentColumnBitmap
            Return New System.Drawing.Bitmap(1, 1)

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(c.adx & ex.Message)
        End Try
    End Function

    Public Function GetCharacterMap() As Mapping
        'Reads the Character Map from the pre-set file
        Try
            Dim cm As New MappingSerialize
            ' Reads the map file at m_AllPathFile, which stays empty until SetFiles has run; any
            ' read error returns Nothing.
            Dim oMapping As Mapping = cm.ReadFromFile(Me.m_AllPathFile)
            Return oMapping

        Catch
            Return Nothing
        End Try
    End Function

    Public Sub GetCharacterSet(ByVal pListView As System.Windows.Forms.ListView)
        'Fills Pre-Selected LisView with Checked / Unchecked Items
        'from specified Character Set, from pre-set files

        Dim ObjectManager As Manager

        Try
            ' SetFiles runs first so the map path reflects the current Language and DefaultFolder.
            SetFiles()  'set file pathways based on property settings
            ObjectManager = New Manager(Me.m_dbg)
            ObjectManager.AllCharacterMapPathFile = Me.m_AllPathFile
            ObjectManager.GetCharacterSet(pListView)        'perform the GET method

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(ex.Message)
        End Try
    End Sub


    Public Sub SetCharacterSet(ByVal pListView As System.Windows.Forms.ListView)
        'Sets Character Map file from Pre-Selected LisView with Checked / Unchecked Items
        Dim ObjectManager As Manager
        Try
            SetFiles()  'set file pathways based on property settings
            ObjectManager = New Manager(Me.m_dbg)
            ObjectManager.AllCharacterMapPathFile = Me.m_AllPathFile
            ObjectManager.SetCharacterSet(pListView)

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(ex.Message)
        End Try
    End Sub
    Public Sub SetListViewZones(ByVal pListView As System.Windows.Forms.ListView, ByVal pZoneType As ZoneType)
        'Load Info of Zones in ListView

        Call Me.SetListViewZones_Common(pListView, pZoneType, False)
    End Sub
    Public Sub SetListViewZones(ByVal pListView As System.Windows.Forms.ListView, ByVal pZoneType As ZoneType, ByVal pIncludeIgnored As Boolean)
        'Load Info of Zones in ListView

        Call Me.SetListViewZones_Common(pListView, pZoneType, pIncludeIgnored)
    End Sub
    ''' <summary>
    ''' Only text mode loads zone information; in barcode mode the ListView is left as it was.
    ''' </summary>
    Private Sub SetListViewZones_Common(ByVal pListView As System.Windows.Forms.ListView, ByVal pZoneType As ZoneType, ByVal pIncludeIgnored As Boolean)
        'Loads Zones Info into List view
        Try
            If Me.OCRType = BribeDor.OCRType.Text Then
                ' Keeps a reference to the caller's ListView, so later SetListView calls clear
                ' that same control.
                Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
                Me.m_listViewResults.Items.Clear()
                Call Me.m_dbg.InitializeListView(Me.m_listViewResults)
                Call Me.m_dbg.SetListViewHeaderOCRZones(Me.m_listViewResults)
                Call Me.m_dbg.SetListViewDataOCRZones(Me.m_listViewResults, pZoneType, pIncludeIgnored)
            End If
        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.adz & ex.Message)
        End Try

    End Sub

    Public Sub SetListViewResults(ByVal pListView As System.Windows.Forms.ListView)
        'Load Info of results in ListView

        Call Me.SetListViewResults_Common(pListView, False)
    End Sub
    Public Sub SetListViewResults(ByVal pListView As System.Windows.Forms.ListView, ByVal pIncludeIgnored As Boolean)
        'Load Info of results in ListView

        Call Me.SetListViewResults_Common(pListView, pIncludeIgnored)
    End Sub
    Private Sub SetListViewResults_Common(ByVal pListView As System.Windows.Forms.ListView, ByVal pIncludeIgnored As Boolean)
        'Load Info of results in ListView
        Try
            If Me.OCRType = BribeDor.OCRType.Text Then
                Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
                Me.m_listViewResults.Items.Clear()
                Call Me.m_dbg.InitializeListView(Me.m_listViewResults)
                Call Me.m_dbg.SetListViewHeaderOCRResults(Me.m_listViewResults)
                Call Me.m_dbg.SetListViewDataOCRResults(Me.m_listViewResults, pIncludeIgnored)
            Else
                Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
                Me.m_listViewResults.Items.Clear()
                Call Me.m_dbg.InitializeListView(pListView)
                Call Me.m_dbg.SetListViewHeadersBar(pListView)
                Call Me.m_dbg.LoadBarListView(pListView)
            End If
        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.aeb & ex.Message)
        End Try

    End Sub
    Public Sub SetListViewBarcode(ByVal pListView As System.Windows.Forms.ListView)
        'Load Info of Expanded Barcode and Bar Info in ListView
        Try
            Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
            Me.m_listViewResults.Items.Clear()
            Call Me.m_dbg.InitializeListView(pListView)
            Call Me.m_dbg.SetListViewHeadersBar(pListView)
            Call Me.m_dbg.LoadBarListView(pListView)
        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.aed & ex.Message)
        End Try
    End Sub
    Public Sub SetListViewBar(ByVal pListView As System.Windows.Forms.ListView)
        'Load Info of Expanded Barcode and Bar Info in ListView
        Try
            ' The two LoadBarListView2 calls below append m_segment's second data view after the
            ' first in the same list.
            If Me.VerifyRegistered(BribeDor.ProductTypes.Barcode) = False Then Return
            Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
            Me.m_listViewResults.Items.Clear()
            Call Me.m_dbg.InitializeListView(pListView)
            Call Me.m_dbg.SetListViewHeadersBar2(pListView)
            Call Me.m_dbg.LoadBarListView2(pListView, Me.m_segment.SegementDataView1)
            Call Me.m_dbg.LoadBarListView2(pListView, Me.m_segment.SegementDataView2)
        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.aef & ex.Message)
        End Try

    End Sub
    Public Sub SetListView3(ByVal pListView As System.Windows.Forms.ListView)
        'Clears the ListView
        Try
            ' Only clears the list; nothing is added in either mode.
            Me.m_listViewResults = pListView   ' Gets a pointer from the passed listview
            Me.m_listViewResults.Items.Clear()
            If OCRType = BribeDor.OCRType.Text Then
            End If
        Catch ex As Exception
            Throw New Errors.OCR_LoadException(c.aeh & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Builds engines only when missing: the complete-set engine first, since each class engine is
    ''' built from its MP, then each enabled class engine, assigning each one to m_attributes. A
    ''' class enabled later is created on the next call; one disabled later stays loaded. Paths come
    ''' from SetFiles, which must run before the first call.
    ''' </summary>
    Public Function VerifyNetworks() As Boolean
        'Loads Network System Files for all active engines*********************************
        Try
            If m_AllNetworkEngine Is Nothing Then
                ' Takes the network path and the map path, so both must already hold SetFiles
                ' output.
                m_AllNetworkEngine = New Engine(Now.Day * Now.Month, Me.m_AllNetwork, Me.m_AllPathFile)
                Me.m_attributes.CharacterSetNetwork = Me.m_AllNetworkEngine
            End If

            If Me.m_AnalyzeUpperCaseCharacters AndAlso Me.m_UpperCaseNetworkEngine Is Nothing Then
                Me.m_UpperCaseNetworkEngine = New Engine(Now.Day * Now.Month, Me.m_UpperCaseNetwork, Me.m_AllNetworkEngine.MP)
                Me.m_attributes.UpperCaseCharacterNetwork = Me.m_UpperCaseNetworkEngine
            End If
            If Me.m_AnalyzeLowerCaseCharacters AndAlso Me.m_LowerCaseNetworkEngine Is Nothing Then
                Me.m_LowerCaseNetworkEngine = New Engine(Now.Day * Now.Month, Me.m_LowerCaseNetwork, Me.m_AllNetworkEngine.MP)
                Me.m_attributes.LowerCaseCharacterNetwork = Me.m_LowerCaseNetworkEngine
            End If

            If Me.m_AnalyzeNumericCharacters AndAlso Me.m_NumericNetworkEngine Is Nothing Then
                Me.m_NumericNetworkEngine = New Engine(Now.Day * Now.Month, Me.m_NumericNetwork, Me.m_AllNetworkEngine.MP)
                Me.m_attributes.NumericCharacterNetwork = Me.m_NumericNetworkEngine
            End If
            If Me.m_AnalyzeSpecialCharacters AndAlso Me.m_SpecialNetworkEngine Is Nothing Then
                Me.m_SpecialNetworkEngine = New Engine(Now.Day * Now.Month, Me.m_SpecialNetwork, Me.m_AllNetworkEngine.MP)
                Me.m_attributes.SpecialCharacterNetwork = Me.m_SpecialNetworkEngine
            End If

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(ex.Message & c.aej)
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Chooses the language prefix, then builds every path as prefix, underscore, name and
    ''' extension through ReturnFileName. With DefaultFolder "D:\Data" the map path becomes
    ''' "D:\Data\" followed by the prefix, an underscore, the map name and ".chr". A Language
    ''' outside the cases keeps the English prefix.
    ''' </summary>
    Public Sub SetFiles()
        'Set PathFile String Variables for the Character Map File
        'Network PathFile strings are variables for Neural Network files
        Dim NetworkLocation As String = Me.m_Lang_English

        Select Case Language  ' Set directory based on language
            Case BribeDor.LanguageType.English
                NetworkLocation = Me.m_Lang_English
            Case BribeDor.LanguageType.Spanish
                NetworkLocation = Me.m_Lang_Spanish
            Case BribeDor.LanguageType.French
                NetworkLocation = Me.m_Lang_French
            Case BribeDor.LanguageType.German
                NetworkLocation = Me.m_Lang_German
            Case BribeDor.LanguageType.Italian
                NetworkLocation = Me.m_Lang_Italian
            Case BribeDor.LanguageType.Swedish
                NetworkLocation = Me.m_Lang_Swedish
        End Select

        'Set strings***************************************************************
        Me.m_AllPathFile = ReturnFileName(NetworkLocation, Me.m_SetMap, Me.m_MapExtension)
        Me.m_UpperCaseNetwork = ReturnFileName(NetworkLocation, Me.m_SetUpperCase, Me.m_NetworkExtension)
        Me.m_LowerCaseNetwork = ReturnFileName(NetworkLocation, Me.m_SetLowerCase, Me.m_NetworkExtension)
        Me.m_NumericNetwork = ReturnFileName(NetworkLocation, Me.m_SetNumeric, Me.m_NetworkExtension)
        Me.m_SpecialNetwork = ReturnFileName(NetworkLocation, Me.m_SetSpecial, Me.m_NetworkExtension)
        Me.m_AllNetwork = ReturnFileName(NetworkLocation, Me.m_SetCharacterSet, Me.m_NetworkExtension)
        ' Bare map file name without DefaultFolder, reported by CharacterSetFile.
        Me.m_MapFile = NetworkLocation & "_" & Me.m_SetMap & "." & Me.m_MapExtension
        Me.m_SetDirectory = NetworkLocation

    End Sub

#End Region   '********************************************************************************************
#Region "  OCR  "   '****************************************************************************************

    ''' <summary>
    ''' Resets results, resolves files, runs Register(1) and the activation checks, then forces
    ''' OCRType to agree with ProductName before choosing a path. Barcode mode sweeps Brightness
    ''' from its current value. Directly called runs throw; threaded runs record errors; Brightness
    ''' is restored in Finally.
    ''' </summary>
    Private Sub Process_Process()
        'Processes the image as Text or as Barcodes

        Dim CurrentBrightNess As Double = Me.Brightness
        Dim CandidateBarLists As New ArrayList

        Try
            'Initialize values
            Me.m_ExceptionDefault = ""
            Me.m_text = ""          'Set to no results
            Me.m_abort = False
            Me.m_segment.Abort = False
            Me.m_barcode.Abort = False
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition = 0
            End If
            Dim ProcessGood As Boolean = False
            Dim ProcessException As Boolean = False

            Call SetFiles() 'Define files pathways 

            ' Product code 1 makes the counted-licence branch of Register subtract one from the
            ' stored count, so each Process run uses a count while Register(0) checks do not; the
            ' return value is ignored here.
            Call Register(1)        'Register 

            'Verify Licensing section**************************************************************
            Me.m_chez.VerifyActivation()
            Me.m_chez.VerifyRegistration()

            ' OCR Type does not match registration type
            If Me.ProductName.ToUpper().Trim = c.ael AndAlso Me.OCRType = BribeDor.OCRType.Text Then
                Me.OCRType = BribeDor.OCRType.Barcode
            ElseIf Me.ProductName.ToUpper().Trim = c.aen AndAlso Me.OCRType = BribeDor.OCRType.Barcode Then
                Me.OCRType = BribeDor.OCRType.Text
            End If


            If Me.OCRType = BribeDor.OCRType.Text Then
                ProcessText()
            Else

                ' The sweep stops at Brightness plus BrightnessMargin, capped at 9.9 above 10.
                ' Brightness 6, margin 2 and step 0.5 try 6, 6.5, 7, 7.5 and 8 until a pass
                ' returns True.
                Dim MaximumBrightness As Double = Me.Brightness + Me.BrightnessMargin
                m_barcode.Status = 1
                If MaximumBrightness > 10 Then
                    MaximumBrightness = 9.9
                End If

                For NextBright As Double = CurrentBrightNess To MaximumBrightness Step Me.BrightnessMarginIncrements
                    Me.Brightness = NextBright

                    ProcessGood = ProcessBarcode()
                    If ProcessGood Then : ProcessException = True : End If
                    ' Keeps each pass's bar list, minus bars flagged Deleted, as a candidate for
                    ' CollectBestThread.
                    AddThread(CandidateBarLists, m_segment.BarList)
                    ' With a margin or step of 0 or less, the loop leaves after the first pass, so
                    ' a For step of 0 never repeats; with the default margin of 0 there is exactly
                    ' one pass.
                    If (ProcessException OrElse Me.BrightnessMargin <= 0 OrElse Me.BrightnessMarginIncrements <= 0) Then
                        'checks if a barcode is already found before trying next iteration of Brightness
                        Exit For
                    End If
                Next
                ' Only when no pass returned True and more than one pass kept bars does
                ' CollectBestThread choose which list m_segment holds; otherwise the last pass's
                ' bars stand.
                If Not ProcessException AndAlso CandidateBarLists.Count > 1 Then
                    CollectBestThread(CandidateBarLists)
                End If

            End If

        Catch ex As Exception
            ' Direct calls rethrow wrapped; threaded runs fall to the next block and record the
            ' message; aborted runs do neither.
            If Me.m_abort = False AndAlso Me.m_SetPropertiesAutomatically = False Then
                Throw New Errors.OCR_Exception(c.aep & ex.Message)
            End If
            If Me.m_abort = False Then
                Me.m_threaderror = True
                Me.m_threaderrormessage = (c.aer & ex.Message)
            End If

        Finally
            ' The sweep changed Brightness through the property, which also updated m_segment, so
            ' the caller's value is put back even after an error.
            Me.Brightness = CurrentBrightNess
        End Try

    End Sub

    ''' <summary>
    ''' Checks the licence state from Register(0), preprocesses a copy of the image, segments bars,
    ''' decodes and post-validates each bar, then builds the result text. Licence failures return
    ''' False with m_BitmapType and m_ExceptionDefault set for DemoMessage.
    ''' </summary>
    Private Function ProcessBarcode() As Boolean
        'Segments all barcodes in the image and recognizes each of them
        Dim LogError As Boolean = False
        Dim BarGood As Boolean = False
        Dim BarPost As Boolean = False
        Me.m_BitmapType = 0
        Dim ProductCount As Integer = 0
        If Not Me.m_RunningAnalyze Then
            Me.m_ProgressPosition = 0
        End If
        Dim IterateBitmap As System.Drawing.Bitmap = Nothing

        Try
            ' Register(0) gives 1 for a licensed product name, 11 when the module name check
            ' fails, 0 when the registration fields match nothing, 5 on an exception, and other
            ' codes above 1 from the marker and count checks.
            Dim RegisterCode As Integer = Register(0)
            Dim ActivationID As String
            Dim ComputerID As String
            If RegisterCode = 1 Then
                Me.m_BitmapType = 1
                Me.m_ExceptionDefault = ""
            Else
                If RegisterCode = 11 Then
                    Me.m_BitmapType = 11
                    Me.m_ExceptionDefault = "[" & RegisterCode.ToString() & c.aet
                    Return False
                End If
                ' Codes from 2 to 10 stop here with the code inside m_ExceptionDefault, which
                ' DemoMessage prefixes to its text.
                If RegisterCode > 1 Then
                    Me.m_BitmapType = RegisterCode
                    Me.m_ExceptionDefault = "[" & RegisterCode.ToString() & c.aev
                    Return False
                End If
                ' Code 0 falls back to VerifyRegistered, which calls Register(0) again before
                ' QuickVerify.
                If Not VerifyRegistered(BribeDor.ProductTypes.Barcode) Then
                    Me.m_BitmapType = 98
                    Me.RegistrationCodes = ""
                    BarGood = Me.m_chez.VerifyRegistration()
                    Me.m_ExceptionDefault = c.aex
                    Return False
                End If
                ' Under a debugger, or when the process name ends with c.aij, the value decoded
                ' from ActivationKey must equal the computer ID after trimming or the run stops
                ' with code 99.
                If VerifyDebugModeRunning() Then
                    ActivationID = Me.m_autoscale.ExStream(Me.ActivationKey, 1)
                    ComputerID = Me.m_chez.GetComputerID()
                    If ActivationID.Trim <> ComputerID.Trim Then
                        Me.m_BitmapType = 99
                        Me.RegistrationCodes = ""
                        BarGood = Me.m_chez.VerifyRegistration()
                        Me.m_ExceptionDefault = c.aez
                        Return False
                    End If
                End If
            End If

            Me.m_segment.DebugTime(c.afb)
            ' Statistics decides whether m_segment collects debug data for the ListView methods.
            If Me.m_DoStatistics Then
                Me.m_segment.SetDebug = True
            Else
                Me.m_segment.SetDebug = False
            End If

            Dim bi As RowStatisticBar
            Dim ImagePageCount As Integer = 1
            ' Each pass preprocesses a new copy of m_bitmap, as PreProcess disposes its input.
            ' The IterateBrightness copy is disposed in Finally as well.
            If Me.ErrorCorrection = ErrorCorrectionTypes.IterateBrightness Then
                IterateBitmap = New System.Drawing.Bitmap(m_bitmap)
                ' Barcode passes use PageNumber, deskew off and both angles 0.
                m_bitmap2 = m_bmp.PreProcess(IterateBitmap, Me.m_PageNumber, ImagePageCount, Me.m_resize, False, 0, 0)
            Else
                m_bitmap2 = m_bmp.PreProcess(New System.Drawing.Bitmap(m_bitmap), Me.m_PageNumber, ImagePageCount, Me.m_resize, False, 0, 0)
            End If
            Me.m_segment.SegmentBitmap = m_bitmap2
            ' Brightness divided by ten is pushed again right before ToVector so every sweep pass
            ' uses its own value.
            Me.m_segment.Brightness = Me.m_BrightnessInc
            Me.m_segment.ToVector()
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition = 5
            End If

            Me.m_segment.GetAllBars_Dynamic_ScanHorizontal()  ' Segment all barcodes in image
            ' BarList is sorted before MergeBarcodes and the decoding loop, which therefore run in
            ' sorted order.
            Me.m_segment.BarList.Sort()
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition += c_LoadThinImageProgress
            End If

            ' Only the helpers' flags are cleared; the component's m_abort keeps its value, so an
            ' abort requested during segmentation still makes the loop below return after the
            ' first bar.
            Me.m_segment.Abort = False
            Me.m_barcode.Abort = False
            Me.m_barcode.BarcodeType = Me.m_barcodetypes
            Me.m_barcode.ErrorCharacter = Me.m_errorcharacter    ' char for unrecognized characters
            Me.m_barcode.MergeBarcodes()
            Me.m_barcode.CalculateBarcodeMasks()

            If Me.m_segment.BarList.Count > 0 Then
                ' Splits the progress still left among the bars: at 25 with three bars each bar
                ' adds (100 - 25) \ 3 = 25. A count of 0 becomes 1 so Progress still moves.
                ProductCount = (100 - Me.m_ProgressPosition) \ Me.m_segment.BarList.Count
            End If
            If ProductCount <= 0 Then : ProductCount = 1 : End If

            Dim barcodeLoop As Integer = 0
            For barcodeLoop = 0 To m_segment.BarList.Count - 1
                LogError = False
                BarGood = False
                bi = CType(m_segment.BarList.Item(barcodeLoop), RowStatisticBar)

                ' Both calls run for every bar; a bar counts as found when either decoding or
                ' post-validation succeeds.
                BarGood = Me.m_barcode.ProcessOneBarcode(bi)
                BarPost = Me.m_barcode.PostValidateBarcode(bi)
                If BarGood OrElse BarPost Then
                    LogError = True
                End If

                If Me.m_abort = True Then
                    Return False
                End If

                If Not Me.m_RunningAnalyze Then
                    Me.m_ProgressPosition += ProductCount
                End If
            Next

            ' Builds m_barcode.Text from the decoded bars; _Text decrypts it when read.
            Me.m_barcode.SetText()

            ' Without a licence or either flag, the real result is kept only as m_barcode's demo
            ' bitmap and m_text gets DemoMessage.
            If VerifyRegistered(BribeDor.ProductTypes.Barcode) = False AndAlso Me.m_reg = False AndAlso Me.m_demo = False Then   'Verifies incorrect registration for transmission
                Me.m_BitmapDemo = Me.m_barcode.GetDemoBitmap
                Me.m_text = Me.DemoMessage
            End If

            ' Returns the flag as set in the last loop iteration; an empty BarList returns False.
            Return LogError

        Catch ex As Exception
            If (Me.m_abort = False AndAlso Me.m_SetPropertiesAutomatically = False) Then
                Throw New Errors.OCR_Exception(c.afd & ex.Message)
            End If
            If Me.m_abort = False Then
                Me.m_threaderror = True
                Me.m_threaderrormessage = (c.aff & ex.Message)
            End If

            Return False
        Finally
            ' Progress is forced to 100 even after an error or an abort, except during Analyze.
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition = 100 ' Progress is complete so state 100% complete
            End If
            ' Disposes the copy made for IterateBrightness; in other modes the copy was passed
            ' straight to PreProcess.
            If Not IterateBitmap Is Nothing Then
                IterateBitmap.Dispose()
                IterateBitmap = Nothing
            End If
        End Try

    End Function


    ''' <summary>
    ''' Scores each candidate bar list by bars with status No_Error (G), total bars (P) and summed
    ''' InvalidCount (I), keeping the best list in m_segment.BarList. Lists A with G 2, P 5, I 3 and
    ''' B with G 2, P 5, I 1 choose B. An empty candidate list leaves PosG at -1, the lookup throws
    ''' and False is returned.
    ''' </summary>
    Private Function CollectBestThread(ByVal pThreadList As System.Collections.ArrayList) As Boolean
        Dim PosG As Int32 = 0
        Dim CountP As Int32 = 0
        Dim CountG As Int32 = 0
        Dim CountI As Int32 = 0
        Dim bestP As Int32 = 0
        Dim bestG As Int32 = 0
        Dim bestI As Int32 = 0
        Dim i As Int32 = 0
        Dim j As Int32 = 0

        Try
            ' Cycle through ThreadList while collecting the best thread
            PosG = -1
            For i = 0 To pThreadList.Count - 1
                Dim oRowStatisticBar As RowStatisticBar
                Dim Array1 As ArrayList = CType(pThreadList.Item(i), ArrayList)
                ' CountG = Correct Bars
                ' CountP = Total Bars
                ' CountI = Invalid Bars
                CountP = Array1.Count
                CountG = 0
                CountI = 0
                For j = 0 To Array1.Count - 1
                    oRowStatisticBar = CType(Array1.Item(j), RowStatisticBar)
                    If oRowStatisticBar.StatusCode = StatusCodeTypes.No_Error Then
                        CountG += 1
                    End If
                    CountI += oRowStatisticBar.InvalidCount
                Next
                ' AndAlso binds tighter than OrElse: replace on the first list, on more good bars,
                ' on equal good bars with more bars, or on equal good and total bars with fewer
                ' invalid bars.
                If i = 0 OrElse (CountG > bestG) OrElse (CountG = bestG AndAlso CountP > bestP OrElse CountG = bestG AndAlso CountP = bestP AndAlso CountI < bestI) Then
                    ' New Best Thread Found
                    PosG = i
                    bestP = CountP
                    bestG = CountG
                    bestI = CountI
                End If
            Next
            Me.m_segment.BarList = CType(pThreadList.Item(PosG), ArrayList)
            Return True

        Catch
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Removes bars flagged Deleted from the working list in place, then adds that same list
    ''' object, not a copy, when bars remain; an empty list returns True and adds nothing.
    ''' </summary>
    Private Function AddThread(ByVal pThreadList As System.Collections.ArrayList, ByVal oWorkingArray As ArrayList) As Boolean
        If oWorkingArray.Count = 0 Then
            Return True
        End If

        Try

            ' Walking backwards keeps the indexes of items not yet visited valid as RemoveAt
            ' shifts later items.
            For i As Int32 = oWorkingArray.Count - 1 To 0 Step -1
                Dim oRowStatisticBar As RowStatisticBar
                oRowStatisticBar = CType(oWorkingArray.Item(i), RowStatisticBar)
                If oRowStatisticBar.Deleted = True Then
                    oWorkingArray.RemoveAt(i)
                End If
            Next
            ' A pass that leaves no bars adds nothing, so CandidateBarLists counts only passes that
            ' found something.
            If oWorkingArray.Count > 0 Then
                pThreadList.Add(oWorkingArray)
            End If
            Return True

        Catch exa As Exception
            Dim cnt As String = exa.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the licence state, resolves files, preprocesses a copy of the image and segments
    ''' glyphs. It then builds the layout from sections to columns, scores each glyph word by word,
    ''' applies the zone and statistical rules, builds m_text and sets the result code. Errors are
    ''' rethrown unless aborted.
    ''' </summary>
    Private Sub ProcessText()
        'Segments the image into sections, rows, words and characters and recognizes each character

        Me.m_text = ""
        Me.m_Count = 0
        Me.m_resultcode = 0
        Me.m_BitmapType = 0

        Try
            Dim RegisterCode As Integer = Register(0)
            Dim ActivationID As String
            Dim ComputerID As String
            If RegisterCode = 1 Then
                Me.m_BitmapType = 1
                Me.m_ExceptionDefault = ""
            Else
                If RegisterCode = 11 Then
                    Me.m_BitmapType = 11
                    Me.m_ExceptionDefault = "[" & RegisterCode.ToString() & c.afh
                    Return
                End If
                If RegisterCode > 1 Then
                    Me.m_BitmapType = RegisterCode
                    Me.m_ExceptionDefault = "[" & RegisterCode.ToString() & c.afj
                    Return
                End If
                If Not VerifyRegistered(BribeDor.ProductTypes.Text) Then
                    Me.m_BitmapType = 98
                    Me.RegistrationCodes = ""
                    Me.m_chez.VerifyRegistration()
                    Me.m_ExceptionDefault = c.afl
                    Return
                End If
                If VerifyDebugModeRunning() Then
                    ActivationID = Me.m_autoscale.ExStream(Me.ActivationKey, 1)
                    ComputerID = Me.m_chez.GetComputerID()
                    If ActivationID.Trim <> ComputerID.Trim Then
                        Me.m_BitmapType = 99
                        Me.RegistrationCodes = ""
                        Me.m_chez.VerifyRegistration()
                        Me.m_ExceptionDefault = c.afn
                        Return
                    End If
                End If
            End If

            Call SetFiles()
            ' MinimumConfidence is turned into the Double compared against each glyph's class
            ' scores in ProcessElement.
            Me.m_ConfidenceProbability = Me.m_g.ConvertToDouble(Me.m_confidencemapping)
            ' With no class enabled no glyph could be scored, so the run fails before any image
            ' work.
            If Not Me.AnalyzeUpperCaseCharacters AndAlso Not Me.AnalyzeLowerCaseCharacters AndAlso Not Me.AnalyzeNumericCharacters AndAlso Not Me.AnalyzeSpecialCharacters Then
                Throw New Errors.OCR_Exception(c.afp)
            End If

            If Me.m_DoStatistics Then
                Me.m_segment.SetDebug = True
            Else
                Me.m_segment.SetDebug = False
            End If
            ' DebugTime marks timing points in m_segment's debug output.
            Me.m_segment.DebugTime(c.afr)

            Dim ImagePageCount As Integer = 1
            ' Only text processing deskews; it always uses page 1 here, while barcodes use
            ' PageNumber.
            ' Each pass preprocesses a new copy of m_bitmap, as PreProcess disposes its input, so
            ' BitmapImage stays the loaded image and every Analyze pass starts from it.
            m_bitmap2 = m_bmp.PreProcess(New System.Drawing.Bitmap(m_bitmap), 1, ImagePageCount, Me.m_resize, Me.m_Deskew, Me.m_DeskewMinimumAngle, Me.m_DeskewMaximumAngle)
            ' The same ToVector order as the barcode path, followed by the RemoveHorizontal and
            ' RemoveVertical filters, which only text runs apply.
            Me.m_segment.SegmentBitmap = m_bitmap2
            Me.m_segment.Brightness = Me.m_BrightnessInc
            Me.m_segment.ToVector()
            Me.m_segment.FilterX(Me.m_segment.RemoveHorizontal)
            Me.m_segment.FilterY(Me.m_segment.RemoveVertical)
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition = 5
            End If

            ' Finds glyphs in the filtered image; sections, rows, words and columns are calculated
            ' from them next.
            Me.m_segment.GetAllCharacters_Dynamic_ScanHorizontal()
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition += c_LoadThinImageProgress
            End If

            ' Each layout level is built from the previous one, so the order must stay. In Analyze
            ' mode the run returns at the Zone level, before recognition, with m_text empty and
            ' m_Count 0.
            Me.m_segment.PG.CalculateSections()
            If Me.m_processoptions = ProcessType.Analyze Then
                If Me.m_Zone = ZoneType.Section OrElse Me.m_Zone = ZoneType.Page Then
                    Return
                End If
            End If
            Me.m_segment.PG.CalculateRows()
            If (Me.m_processoptions = ProcessType.Analyze AndAlso Me.m_Zone = ZoneType.Row) Then
                Return
            End If
            Me.m_segment.PG.CalculateWords()
            If (Me.m_processoptions = ProcessType.Analyze AndAlso Me.m_Zone = ZoneType.Word) Then
                Return
            End If

            Me.m_segment.PG.CalculateColumns()
            If (Me.m_processoptions = ProcessType.Analyze AndAlso Me.m_Zone = ZoneType.Column) Then
                Return
            End If
            ' Counts are calculated after columns; ColumnCount is later used to scale Progress.
            Me.m_segment.PG.CalculateCounts()

            Me.m_segment.DebugTime(c.aft)

            ' Runs after SetFiles so engines load from the current Language and DefaultFolder;
            ' existing engines are reused.
            Me.VerifyNetworks()
            Me.m_segment.DebugTime(c.afv)

            Dim SectionCount As Integer = 0 ' Total number of sections
            Dim SectionRowCount As Integer = 0 ' Total number of section rows
            Dim WordCount As Integer = 0 ' Total number of words
            Dim ElementCount As Integer = 0
            Dim oSection As Page.Section
            Dim oSectionRow As Page.SectionRow
            Dim oWord As Page.Word

            ' Iterate through each section     
            For Each oSection In Me.m_segment.PG.SectionList
                ' Iterate through each section row
                For Each oSectionRow In oSection.RowList

                    ' Loop through each word
                    For Each oWord In oSectionRow.WordList

                        ' Sorted with the same comparer AnalyzeElements uses, so both visit glyphs
                        ' in ColumnNumber order.
                        oWord.ElementList.Sort(New Page.ElementSort(Page.ElementSort.SortOrder.ColumnNumber))

                        ' ElementCount counts every glyph, including those ProcessElement marks
                        ' Ignore, and drives Progress and m_Count.
                        For Each oGlyph As Page.ElementX In oWord.ElementList
                            Me.ProcessElement(oGlyph, oWord)
                            ElementCount += 1
                        Next

                        ' Word-level rules run in a fixed order after every glyph in the word has
                        ' been scored; the word is given the complete-set engine first, and twin
                        ' exclusion is recalculated after the half-height pass.
                        If Me.m_ZoneAnalysis Then
                            oWord.CharacterNetwork = Me.m_AllNetworkEngine
                            oWord.SetZones_ExcludeTwins()
                            oWord.Process_HalfHeight()    ' Checks for I,J,L,l,1,i,j; Ignore 0,O,o,c,C,e....
                            oWord.SetZones_ExcludeTwins()
                            oWord.Process_Twins()

                            oWord.Process_Twins_Neighbor(1)
                            oWord.Process_Twins_Neighbor(2)
                            oWord.Process_Twins_Neighbor(3)

                            oWord.SetZones_Zones()
                            oWord.Process_EnforcedZones()

                            oWord.Analyze_Twins_Letter_I()    ' Checks for I,J,L,l,1,i,j; Ignore 0,O,o,c,C,e....
                            oWord.Process_Lower_ij()

                            oWord.Process_Fraternal1()      ' Checks for M,N then S, Z then U,u then ignores all special characters        
                            oWord.Process_HalfHeight_Special()       ' Checks for o,O then ,c,C and 0 following a I,J,L,l,1,i,j
                            oWord.Process_HalfHeight_Special2()
                            oWord.Process_HalfHeight_Special3()
                            oWord.Process_Splits()  ' Checks '|' followed by ':' or '!' return the ':' or '!' 
                        End If

                        If Me.m_StatisticalAnalysis Then
                            ' Applied per word after the zone rules.
                            oWord.Process_Rule_One()        ' Apply all high confidence rules

                            SectionRowCount += 1
                        End If
                        ' A page without columns ends the run here, before the output string is
                        ' built, so m_text stays empty.
                        If Me.m_segment.PG.ColumnCount <= 0 Then
                            Return
                        End If
                        ' Moves Progress from 25 toward 95 as glyphs are processed; ignored during
                        ' Analyze.
                        Call Me.SetProgressCount(ElementCount, Me.m_segment.PG.ColumnCount)
                        WordCount += 1

                        If Me.m_abort = True Then
                            Return
                        End If ' Check for errors or abort
                    Next
                Next
                ' Written after each section with the running total, so after the loop it holds
                ' every glyph processed.
                Me.m_Count = ElementCount
                SectionCount += 1
            Next


            ' SetPrint prepares the page in the output format before ToString reads it in the same
            ' format.
            Me.m_segment.PG.SetPrint(Me.m_outputformat)
            Me.m_text = Me.m_segment.PG.ToString(Me.m_outputformat)

            ValidateRecognize()

            Me.m_segment.DebugTime(c.afx)

            ' Without a licence or either flag, and outside Analyze, the real text is only
            ' rendered to DemoResults and m_text becomes DemoMessage.
            If VerifyRegistered(BribeDor.ProductTypes.Text) = False AndAlso Me.m_reg = False AndAlso Me.m_demo = False AndAlso Not Me.m_RunningAnalyze Then   'Verifies incorrect registration for transmission
                Me.m_BitmapDemo = Me.m_bmp.TextToImage(Me.m_text)
                Me.m_text = Me.DemoMessage
            End If
        Catch ex As Exception
            If Not Me.m_abort Then
                Throw New Errors.OCR_Exception(c.afz & ex.Message)
            End If
        Finally
            ' Progress becomes 100 even after an error or an early return, except during Analyze.
            If Not Me.m_RunningAnalyze Then
                Me.m_ProgressPosition = 100
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Code 2 when no glyph was counted, 1 when m_segment.PG.ValidateText returns False, 0 when it
    ''' returns True, and 3 when validation throws.
    ''' </summary>
    Private Sub ValidateRecognize()
        'Sets the result code of the text recognition
        Try
            If Me.m_Count = 0 Then
                Me.m_resultcode = 2
            ElseIf Not Me.m_segment.PG.ValidateText() Then
                Me.m_resultcode = 1
            Else
                Me.m_resultcode = 0
            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
            Me.m_resultcode = 3
        End Try
    End Sub

    ''' <summary>
    ''' Reads corner values for each glyph not classed as special and stops at the first whose
    ''' upper-left or lower-right value is 0; nothing is written back to the word.
    ''' </summary>
    Private Sub AnalyzeCorners(ByVal oWord As Page.Word)
        'Examines the corners of each character in the word
        Dim CharacterCount As Integer = 0
        Dim oCharacteristics As New Characteristics
        Dim UpperLeft As Integer
        Dim LowerRight As Integer

        For Each oElement As Page.ElementX In oWord.ElementList
            If oElement.NetworkType <> CaseType.SpecialCharacters Then
                CharacterCount += 1
                oCharacteristics.Matrix = Me.m_segment.HashedOriginalMatrix(oElement.HashTableIndex)
                UpperLeft = oCharacteristics.GetUpperLeftCorner()
                LowerRight = oCharacteristics.GetLowerRightCorner()
                oCharacteristics.GetUpperRightCorner()
                oCharacteristics.GetLowerLeftCorner()
                If oElement.NetworkType <> CaseType.SpecialCharacters AndAlso (UpperLeft = 0 OrElse LowerRight = 0) Then
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the glyph's reduced sample into a hash string, passes exception codes found for that
    ''' hash to the class engines, scores the glyph with each class, picks a winner, applies
    ''' attribute rules and point overlay, then marks it Ignore when every class score is low.
    ''' Exceptions are cleared at the end so they do not carry over to the next glyph.
    ''' </summary>
    Private Sub ProcessElement(ByVal potpElement As Page.ElementX, ByVal oWord As Page.Word)
        'Process a single element. This method examines the hash table in potpElement
        'and places the strongest character and point-of-overlay in the potpElement structure
        Dim hashstr As String = m_segment.HashedSampleMatrix(potpElement.HashTableIndex).ToString.Trim ' Get the hash vector
        Dim IsAList(0) As Integer
        Dim IsNotAList(0) As Integer
        Dim IsAExists As Boolean
        Dim IsNotAExists As Boolean

        IsAExists = False
        IsNotAExists = False
        If Me.m_ExceptionAnalysis Then
            ' Both lists and both flags are filled by the lookup on the glyph's hash string.
            Me.m_exceptionlist.GetExceptionList(hashstr, IsAList, IsNotAList, IsAExists, IsNotAExists)
            If IsNotAExists Then ' There are exceptions in this character that require updating of the characters networks
                ProcessCharacterExceptions(Me.m_AllNetworkEngine, IsNotAList)
            End If
        End If

        ' Set the alternate exceptions
        If Me.m_AlternateExceptionList.Length > 0 Then
            ' The alternate list always has at least one entry; entries of 0 or less are skipped
            ' inside ProcessCharacterExceptions.
            ProcessCharacterExceptions(Me.m_AllNetworkEngine, Me.m_AlternateExceptionList)
        End If

        ' Each call fills that class's target, code, item and scores on the element; a disabled
        ' class gets its ignore flag and zero scores.
        ProcessUpperCharacter(potpElement, hashstr)
        ProcessLowerCharacter(potpElement, hashstr)
        ProcessNumericCharacter(potpElement, hashstr)
        ProcessSpecialCharacter(potpElement, hashstr)

        If IsAExists Then    ' The exception list was used for the character networks, so run character networks with original exceptions
            ' The IsA codes are handed to the element after all class scores are in and before
            ' Process picks a winner.
            potpElement.PreProcess(IsAList)
        End If

        potpElement.Process()

        If Me.m_attributeanalysis Then
            Me.m_attributes.Process_DiacriticalMarks(potpElement, Me.Language)

            Me.m_attributes.Process_Attributes(potpElement, oWord, Me.Language)
        End If

        ' Runs after attributes so it can rescore only glyphs that still have more than one
        ' winner.
        ProcessPointOverlay(potpElement)


        ' With the default MinimumConfidence of 0.0000001, a glyph is ignored only when all four
        ' class scores fall below that, for example when every class returned a negative target
        ' and was zeroed.
        If (potpElement.UpperCodeResult < Me.m_ConfidenceProbability AndAlso potpElement.LowerCodeResult < Me.m_ConfidenceProbability _
            AndAlso potpElement.SpecialCodeResult < Me.m_ConfidenceProbability AndAlso potpElement.NumericCodeResult < Me.m_ConfidenceProbability) Then
            potpElement.Ignore = True
        End If
        ' The flag checks come first so a class engine that VerifyNetworks never built is not
        ' touched.
        If Me.m_AnalyzeUpperCaseCharacters AndAlso Me.m_UpperCaseNetworkEngine.ExceptionFlag Then
            'clears the exception list for later incoming uses for the network  
            Me.m_UpperCaseNetworkEngine.ClearExceptions()
        End If

        If Me.m_AnalyzeLowerCaseCharacters AndAlso Me.m_LowerCaseNetworkEngine.ExceptionFlag Then
            'clears the exception list for later incoming uses for the network  
            Me.m_LowerCaseNetworkEngine.ClearExceptions()
        End If

        If Me.m_AnalyzeNumericCharacters AndAlso Me.m_NumericNetworkEngine.ExceptionFlag Then
            'clears the exception list for later incoming uses for the network  
            Me.m_NumericNetworkEngine.ClearExceptions()
        End If

        If Me.m_AnalyzeSpecialCharacters AndAlso Me.m_SpecialNetworkEngine.ExceptionFlag Then
            'clears the exception list for later incoming uses for the network  
            Me.m_SpecialNetworkEngine.ClearExceptions()
        End If

    End Sub

    ''' <summary>
    ''' Feeds the hash to the upper-case engine's NN and forward-propagates it. A target of 0 or
    ''' more stores the code, its map item from the complete-set engine and a copy of the score in
    ''' UpperCodeResult2. A negative target, or a disabled class, marks the class ignored, uses the
    ''' map item for "A" and sets both scores to 0.
    ''' </summary>
    Private Sub ProcessUpperCharacter(ByVal pElement As Page.ElementX, ByVal pHash As String)
        Dim iLetter As Integer
        If Me.m_AnalyzeUpperCaseCharacters Then
            ' Set the input neurons to match the hash string(These are Characters on the image)
            Me.m_UpperCaseNetworkEngine.NN.InputOneBitPatternToNetwork(pHash)
            Me.m_UpperCaseNetworkEngine.NN.ForwardPropagateInputPattern() ' Take what you know and predict the output

            ' Return the max value of the output neuron and its position
            pElement.UpperCodeTarget = Me.m_UpperCaseNetworkEngine.GetTargetValue(pElement.UpperCodeResult)
            If pElement.UpperCodeTarget >= 0 Then
                ' Place the letter into the code
                pElement.UpperCodeValue = Me.m_UpperCaseNetworkEngine.ToCode()
                pElement.UpperItem = Me.m_AllNetworkEngine.GetMapItem(pElement.UpperCodeValue)
                ' The second score starts equal to the first; ProcessPointOverlay may later
                ' replace it while UpperCodeResult keeps this engine's value.
                pElement.UpperCodeResult2 = pElement.UpperCodeResult
            Else
                iLetter = AscW("A"c)
                pElement.UpperIgnore = True
                pElement.UpperItem = Me.m_AllNetworkEngine.GetMapItem(iLetter) 'Assign the Item for Ignore
                pElement.UpperCodeResult = 0 ' Set Certainty to 0
                pElement.UpperCodeResult2 = 0 ' Set Certainty to 0
            End If
        Else
            iLetter = AscW("A"c)
            pElement.UpperIgnore = True
            pElement.UpperItem = Me.m_AllNetworkEngine.GetMapItem(iLetter)
            pElement.UpperCodeResult = 0 ' Set Certainty to 0
            pElement.UpperCodeResult2 = 0 ' Set Certainty to 0
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ProcessUpperCharacter for the lower-case engine, using the map item for "a"
    ''' when the class is ignored.
    ''' </summary>
    Private Sub ProcessLowerCharacter(ByVal pElement As Page.ElementX, ByVal pHash As String)
        Dim iLetter As Integer

        If Me.m_AnalyzeLowerCaseCharacters Then
            ' Set the input neurons to match the hash string(These are Characters on the image)
            Me.m_LowerCaseNetworkEngine.NN.InputOneBitPatternToNetwork(pHash)
            Me.m_LowerCaseNetworkEngine.NN.ForwardPropagateInputPattern()

            pElement.LowerCodeTarget = Me.m_LowerCaseNetworkEngine.GetTargetValue(pElement.LowerCodeResult)
            If pElement.LowerCodeTarget >= 0 Then
                ' Place the letter into the code
                pElement.LowerCodeValue = Me.m_LowerCaseNetworkEngine.ToCode()
                pElement.LowerItem = Me.m_AllNetworkEngine.GetMapItem(pElement.LowerCodeValue)
                pElement.LowerCodeResult2 = pElement.LowerCodeResult
            Else
                iLetter = AscW("a"c)
                pElement.LowerIgnore = True
                pElement.LowerItem = Me.m_AllNetworkEngine.GetMapItem(iLetter) 'Assign the Item for Ignore
                pElement.LowerCodeResult = 0 ' Set Certainty to 0
                pElement.LowerCodeResult2 = 0 ' Set Certainty to 0
            End If

        Else
            iLetter = AscW("a"c)
            pElement.LowerIgnore = True
            pElement.LowerItem = Me.m_AllNetworkEngine.GetMapItem(iLetter)
            pElement.LowerCodeResult = 0 ' Set Certainty to 0
            pElement.LowerCodeResult2 = 0 ' Set Certainty to 0
        End If
    End Sub

    ''' <summary>
    ''' Same steps for the numeric engine, using the map item for "0" when the class is ignored.
    ''' </summary>
    Private Sub ProcessNumericCharacter(ByVal pElement As Page.ElementX, ByVal pHash As String)
        Dim iLetter As Integer
        If Me.m_AnalyzeNumericCharacters Then
            ' Set the input neurons to match the hash string
            Me.m_NumericNetworkEngine.NN.InputOneBitPatternToNetwork(pHash)
            Me.m_NumericNetworkEngine.NN.ForwardPropagateInputPattern()

            pElement.NumericCodeTarget = Me.m_NumericNetworkEngine.GetTargetValue(pElement.NumericCodeResult)
            If pElement.NumericCodeTarget >= 0 Then
                ' Place the letter into the code
                pElement.NumericCodeValue = Me.m_NumericNetworkEngine.ToCode()
                pElement.NumericItem = Me.m_AllNetworkEngine.GetMapItem(pElement.NumericCodeValue)
                pElement.NumericCodeResult2 = pElement.NumericCodeResult
            Else
                iLetter = AscW("0"c)
                pElement.NumericIgnore = True
                pElement.NumericItem = Me.m_AllNetworkEngine.GetMapItem(iLetter) 'Assign the Item for Ignore
                pElement.NumericCodeResult = 0 ' Set Certainty to 0
                pElement.NumericCodeResult2 = 0 ' Set Certainty to 0
            End If
        Else
            iLetter = AscW("0"c)
            pElement.NumericIgnore = True
            pElement.NumericItem = Me.m_AllNetworkEngine.GetMapItem(iLetter)
            pElement.NumericCodeResult = 0 ' Set Certainty to 0
            pElement.NumericCodeResult2 = 0 ' Set Certainty to 0
        End If
    End Sub

    ''' <summary>
    ''' Same steps for the special-character engine, using the map item for "!" when the class is
    ''' ignored.
    ''' </summary>
    Private Sub ProcessSpecialCharacter(ByVal pElement As Page.ElementX, ByVal pHash As String)
        Dim iLetter As Integer
        If Me.m_AnalyzeSpecialCharacters Then
            Me.m_SpecialNetworkEngine.NN.InputOneBitPatternToNetwork(pHash)
            Me.m_SpecialNetworkEngine.NN.ForwardPropagateInputPattern()

            pElement.SpecialCodeTarget = Me.m_SpecialNetworkEngine.GetTargetValue(pElement.SpecialCodeResult)
            If pElement.SpecialCodeTarget >= 0 Then
                ' Place the letter into the code
                pElement.SpecialCodeValue = Me.m_SpecialNetworkEngine.ToCode()
                pElement.SpecialItem = Me.m_AllNetworkEngine.GetMapItem(pElement.SpecialCodeValue)

                pElement.SpecialCodeResult2 = pElement.SpecialCodeResult
            Else
                iLetter = AscW("!"c)
                pElement.SpecialIgnore = True
                pElement.SpecialItem = Me.m_AllNetworkEngine.GetMapItem(iLetter) 'Assign the Item for Ignore
                pElement.SpecialCodeResult = 0 ' Set Certainty to 0
                pElement.SpecialCodeResult2 = 0 ' Set Certainty to 0
            End If
        Else
            iLetter = AscW("!"c)
            pElement.SpecialIgnore = True
            pElement.SpecialItem = Me.m_AllNetworkEngine.GetMapItem(iLetter)
            pElement.SpecialCodeResult = 0 ' Set Certainty to 0
            pElement.SpecialCodeResult2 = 0 ' Set Certainty to 0
        End If

    End Sub

    ''' <summary>
    ''' Runs only when the element reports more than one winner. Each class still active with a
    ''' second score above 0 has that score replaced by the complete-set engine's result for its
    ''' chosen code, then Process picks again; ignored or zeroed classes keep 0.
    ''' </summary>
    Private Sub ProcessPointOverlay(ByVal pElement As Page.ElementX)
        Dim ph As String
        Dim Winners As Integer

        Winners = pElement.WinnerCount()
        ' Return if there is not more than one winner. Typically the first time thru with network results, there
        ' will always be at most one winner; However, the point-overlay method might produce more than one winners
        ' either because of ties or many scores that are very close to each other.
        If Winners <= 1 Then
            Return
        End If
        ph = (Me.m_segment.HashedSampleMatrix(pElement.HashTableIndex)).ToString.Trim()
        'EXCEPTION POINT OVERLAY
        Dim cnt As Integer = 0
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 Then
            cnt += 1
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 Then
            cnt += 1
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 Then
            cnt += 1
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 Then
            cnt += 1
        End If
        'END EXCEPTION POINT OVERLAY

        Me.m_AllNetworkEngine.NN.InputOneBitPatternToNetwork(ph)
        Me.m_AllNetworkEngine.NN.ForwardPropagateInputPattern()

        ' Take the code found from the individual networks and rerun with the complete character set. Look for
        ' greater confidence

        ' If there are any possible recognitions, then obtain the code, otherwise skip
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 Then
            pElement.UpperCodeResult2 = Me.m_AllNetworkEngine.GetResultFromCode(pElement.UpperCodeValue)
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 Then
            pElement.LowerCodeResult2 = Me.m_AllNetworkEngine.GetResultFromCode(pElement.LowerCodeValue)
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 Then
            pElement.SpecialCodeResult2 = Me.m_AllNetworkEngine.GetResultFromCode(pElement.SpecialCodeValue)
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 Then
            pElement.NumericCodeResult2 = Me.m_AllNetworkEngine.GetResultFromCode(pElement.NumericCodeValue)
        End If

        ' Redecide who won
        pElement.Process() ' Find the strongest code
    End Sub
    ''' <summary>
    ''' Public way to push exception codes to the class engines, routed by each code's map item.
    ''' </summary>
    Public Sub SetExceptions(ByVal pIsNotAList As Integer())

        Me.ProcessCharacterExceptions(Me.m_AllNetworkEngine, pIsNotAList)

    End Sub
    ''' <summary>
    ''' Looks up each code above 0 in the complete-set map and passes it to the enabled class engine
    ''' whose NetworkType matches; codes for a disabled class are dropped. The default one-element
    ''' array holding 0 adds nothing.
    ''' </summary>
    Private Sub ProcessCharacterExceptions(ByVal pAllNetworkEngine As Engine, ByVal pIsNotAList As Integer())
        'EXCEPTION LIST
        Dim ElementCount As Integer = pIsNotAList.Length
        Dim Exceptie As Integer = 0
        Dim pm As MapItem

        For i As Integer = 0 To ElementCount - 1
            'If there are no elements it wont add to the exception list. like exception(0) = 1.
            If pIsNotAList(i) > 0 Then
                Exceptie = pIsNotAList(i)
                pm = pAllNetworkEngine.GetMapItem(Exceptie)
                If Me.m_AnalyzeUpperCaseCharacters Then
                    If pm.NetworkType = CaseType.UpperCase Then
                        Me.m_UpperCaseNetworkEngine.SetException(Exceptie)
                    End If
                End If
                If Me.m_AnalyzeLowerCaseCharacters Then
                    If pm.NetworkType = CaseType.LowerCase Then
                        Me.m_LowerCaseNetworkEngine.SetException(Exceptie)
                    End If
                End If
                If Me.m_AnalyzeNumericCharacters Then
                    If pm.NetworkType = CaseType.Numeric Then
                        Me.m_NumericNetworkEngine.SetException(Exceptie)
                    End If
                End If
                If Me.m_AnalyzeSpecialCharacters Then
                    If pm.NetworkType = CaseType.SpecialCharacters Then
                        Me.m_SpecialNetworkEngine.SetException(Exceptie)
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Puts each positive entry of AlternateExceptionList directly on the engine passed in, without
    ''' routing by class.
    ''' </summary>
    Private Sub ProcessCharacterExceptions(ByVal pAllNetworkEngine As Engine)
        'EXCEPTION LIST
        Dim ElementCount As Integer = Me.m_AlternateExceptionList.Length
        Dim Exceptie As Integer = 0

        For i As Integer = 0 To ElementCount - 1
            'If there are no elements it wont add to the exception list. like exception(0) = 1.
            If Me.m_AlternateExceptionList(i) > 0 Then
                Exceptie = Me.m_AlternateExceptionList(i)
                pAllNetworkEngine.SetException(Exceptie)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Scans the engine's map items of the given class and keeps the index with the highest
    ''' GetResultFromIndex value; ties keep the first. If none scores above 0, index 0 and score 0
    ''' are stored. The chosen item's code, score and item go into that class's fields; the return
    ''' value is always True.
    ''' </summary>
    Private Function ProcessLetter_Recognize(ByVal pNetworkType As CaseType, ByVal pElement As Page.ElementX, ByVal pEngine As Engine) As Boolean
        'Cycle through each of the bit patterns that the network can recognize and
        'select the one of the given network type that exhibits the greatest propagation value.
        Dim ReturnValue As Boolean = True
        Dim Target As MapItem
        Dim ElementCount As Integer = pEngine.MP.MapItems.Length
        Dim MaxResult2 As Double = 0
        Dim Result As Double = 0
        Dim CodeResult As Integer = 0

        For i As Integer = 0 To ElementCount - 1
            Target = pEngine.MP.MapItems(i)
            If (Target.NetworkType = pNetworkType) Then
                'Return the Certainty Probability that this hash represents a known character/number
                Result = pEngine.GetResultFromIndex(i)
                If (MaxResult2 < Result) Then
                    MaxResult2 = Result
                    CodeResult = i
                End If
            End If
        Next i

        If (pNetworkType = CaseType.UpperCase) Then
            pElement.UpperCodeTarget = CodeResult
            Target = pEngine.MP.MapItems(CodeResult)
            pElement.UpperCodeValue = Target.CodeValue
            pElement.UpperCodeResult2 = MaxResult2
            pElement.UpperItem = Target
        ElseIf (pNetworkType = CaseType.LowerCase) Then
            pElement.LowerCodeTarget = CodeResult
            Target = pEngine.MP.MapItems(CodeResult)
            pElement.LowerCodeValue = Target.CodeValue
            pElement.LowerCodeResult2 = MaxResult2
            pElement.LowerItem = Target
        ElseIf (pNetworkType = CaseType.Numeric) Then
            pElement.NumericCodeTarget = CodeResult
            Target = pEngine.MP.MapItems(CodeResult)
            pElement.NumericCodeValue = Target.CodeValue
            pElement.NumericCodeResult2 = MaxResult2
            pElement.NumericItem = Target
        ElseIf (pNetworkType = CaseType.SpecialCharacters) Then
            pElement.SpecialCodeTarget = CodeResult
            Target = pEngine.MP.MapItems(CodeResult)
            pElement.SpecialCodeValue = Target.CodeValue
            pElement.SpecialCodeResult2 = MaxResult2
            pElement.SpecialItem = Target
        End If

        Return ReturnValue
    End Function


#End Region   '********************************************************************************************

#Region "  AnalyzeBrightness  "   '*********************************************************************************
    ''' <summary>
    ''' Saves every setting, runs a baseline at the default values, checks its glyph count, then
    ''' sweeps resize steps. Black-and-white images get one run per step; others get a brightness
    ''' sweep and a contrast sweep per step. The runs are ranked and reported, and Finally puts
    ''' every saved setting back.
    ''' </summary>
    Private Sub Analyze_Process()
        Dim BlackAndWhite As Boolean = False
        Dim SavedBrightness As Double = 0
        Dim ResizeBitmap As Decimal = 0D
        Dim FontColorContrast As Integer = 0
        Dim MaxHeightFound As Integer = 0
        Dim MaxWidthFound As Integer = 0
        Dim ProgressPageStep As Double = 0
        Dim ProgressIteration As Double = 0
        Dim BitmapResizeCount As Integer = 0
        Dim BrightnessCount As Integer = 0
        Dim FontColorContrastCount As Integer = 0
        Dim IterationCount As Integer = 0
        Dim ResizeBitmapIncrement As Integer = 0
        Dim BrightnessIncrement As Integer = 0
        Dim FontColorContrastIncrement As Integer = 0
        Dim AnalyzeList As New ArrayList
        Dim Analyze As New OCR.AnalyzeItem
        Dim MaximumHeight As Integer = Me.MaximumHeight
        Dim MaximumWidth As Integer = Me.MaximumWidth
        Dim MaximumSize As Integer = Me.MaximumSize
        Dim DefaultBrightness As Double = 7
        Dim StartingBrightness As Double = 5
        Dim EndingBrightness As Double = 9
        Dim BrightnessIncrements As Double = 0.5
        Dim AnalyzeResizeBitmap As Boolean = True
        Dim DefaultResizeBitmap As Decimal = 1.0D
        Dim StartingResizeBitmap As Decimal = 0.5D
        Dim EndingResizeBitmap As Decimal = 3.0D
        Dim ResizeBitmapIncrements As Decimal = 0.5D
        Dim AnalyzeFontColorContrast As Boolean = True
        Dim DefaultFontColorContrast As Integer = 200
        Dim StartingFontColorContrast As Integer = 50
        Dim EndingFontColorContrast As Integer = 300
        Dim FontColorContrastIncrements As Integer = 50
        '#######################################################################################
        Me.m_abort = False
        Me.m_ProgressPosition = 0
        ' While true, progress is moved only by SetProgressIteration and _Text returns real text.
        Me.m_RunningAnalyze = True
        '#######################################################################################
        Try
            ' Snapshot restored in Finally, including the sweep ranges that
            ' MatchTextAndLayoutWithBlackWhiteColors may overwrite.
            SavedBrightness = Me.Brightness
            FontColorContrast = Me.FontColorContrast
            ResizeBitmap = Me.ResizeBitmap
            MaximumHeight = Me.MaximumHeight
            MaximumWidth = Me.MaximumWidth
            MaximumSize = Me.MaximumSize

            DefaultBrightness = Me.AnalyzeDefaultBrightness
            StartingBrightness = Me.AnalyzeStartingBrightness
            EndingBrightness = Me.AnalyzeEndingBrightness
            BrightnessIncrements = Me.AnalyzeBrightnessIncrements
            AnalyzeResizeBitmap = Me.AnalyzeResizeBitmap
            DefaultResizeBitmap = Me.AnalyzeDefaultResizeBitmap
            StartingResizeBitmap = Me.AnalyzeStartingResizeBitmap
            EndingResizeBitmap = Me.AnalyzeEndingResizeBitmap
            ResizeBitmapIncrements = Me.AnalyzeResizeBitmapIncrements
            AnalyzeFontColorContrast = Me.AnalyzeFontColorContrast
            DefaultFontColorContrast = Me.AnalyzeDefaultFontColorContrast
            StartingFontColorContrast = Me.AnalyzeStartingFontColorContrast
            EndingFontColorContrast = Me.AnalyzeEndingFontColorContrast
            FontColorContrastIncrements = Me.AnalyzeFontColorContrastIncrements

            Me.Brightness = Me.AnalyzeDefaultBrightness
            Me.FontColorContrast = Me.AnalyzeDefaultFontColorContrast
            Me.ResizeBitmap = Me.AnalyzeDefaultResizeBitmap

            Analyze = New OCR.AnalyzeItem
            ' The baseline run is not added to AnalyzeList; it only supplies the glyph count
            ' checks and the largest glyph size used to pick ranges.
            Call AnalyzeResults(Analyze)

            If Me.Count = 0 Then
                Throw ( _
                    New Errors.OCR_Exception(c.agb) _
                    )
            End If
            ' The cap is AnalyzeMaximumCharacters, 100 by default.
            If Me.Count > Me.AnalyzeMaximumCharacters Then
                Throw ( _
                    New Errors.OCR_Exception(c.agd & Me.AnalyzeMaximumCharacters.ToString & c.agf) _
                    )
            End If

            ' Determine the Beginning and Ending Brightness amounts, bounding area, and fontcolor
            BlackAndWhite = m_segment.BlackAndWhite

            MatchTextAndLayoutWithBlackWhiteColors(Analyze)

            ' Resize 1.0 to 3.0 in steps of 0.5 gives 2.0 / 0.5 + 1 = 5 steps.
            BitmapResizeCount = System.Convert.ToInt32((Me.AnalyzeEndingResizeBitmap - Me.AnalyzeStartingResizeBitmap) / Me.AnalyzeResizeBitmapIncrements) + 1

            Dim TotalCount As Integer
            'Calculate the total number of iterations of Brightness and FontColorContrast
            If BlackAndWhite Then
                If BitmapResizeCount = 0 Then
                    BitmapResizeCount = 1
                End If
                ProgressPageStep = 100.0F / BitmapResizeCount
            Else
                ' With the automatic colour ranges, brightness 6 to 8.5 by 0.5 gives 6 runs and
                ' contrast 50 to 300 by 50 gives 6, so five resize steps make 5 * 12 = 60 runs and
                ' each adds 100 / 60, about 1.67, to Progress.
                BrightnessCount = System.Convert.ToInt32((Me.AnalyzeEndingBrightness - Me.AnalyzeStartingBrightness) / Me.AnalyzeBrightnessIncrements) + 1
                FontColorContrastCount = System.Convert.ToInt32((Me.AnalyzeEndingFontColorContrast - Me.AnalyzeStartingFontColorContrast) \ Me.AnalyzeFontColorContrastIncrements) + 1
                TotalCount = System.Convert.ToInt32(BitmapResizeCount * (BrightnessCount + FontColorContrastCount))
                If TotalCount = 0 Then
                    TotalCount = 1
                End If
                ProgressPageStep = 100.0F / TotalCount

            End If

            Me.ResizeBitmap = Me.AnalyzeStartingResizeBitmap

            'cycle through ResizeBitmap
            Do While Me.ResizeBitmap <= Me.AnalyzeEndingResizeBitmap

                ' Black-and-white images get one run per resize step at the default brightness
                ' with contrast 0.
                If BlackAndWhite Then
                    Me.Brightness = Me.AnalyzeDefaultBrightness
                    Me.FontColorContrast = 0
                    Analyze = New OCR.AnalyzeItem
                    Call AnalyzeResults(Analyze)
                    AnalyzeList.Add(Analyze)
                    If Analyze.MaximumHeight > MaxHeightFound Then MaxHeightFound = Analyze.MaximumHeight
                    If Analyze.MaximumWidth > MaxWidthFound Then MaxWidthFound = Analyze.MaximumWidth
                    Call SetProgressIteration(ProgressIteration, ProgressPageStep)

                Else
                    ' Cycle through Brightness
                    Me.Brightness = Me.AnalyzeStartingBrightness
                    Me.FontColorContrast = 0
                    ' Only the height tracker restarts for each resize step; the width tracker
                    ' keeps its maximum across steps.
                    MaxHeightFound = 0

                    Do While Me.Brightness <= Me.AnalyzeEndingBrightness
                        Analyze = New OCR.AnalyzeItem
                        Call AnalyzeResults(Analyze)
                        AnalyzeList.Add(Analyze)
                        If Analyze.MaximumHeight > MaxHeightFound Then MaxHeightFound = Analyze.MaximumHeight
                        If Analyze.MaximumWidth > MaxWidthFound Then MaxWidthFound = Analyze.MaximumWidth
                        Me.Brightness += Me.AnalyzeBrightnessIncrements
                        Call SetProgressIteration(ProgressIteration, ProgressPageStep)
                        BrightnessIncrement += 1
                        IterationCount += 1
                        If Me.m_abort = True Then
                            ' Return inside Try still runs Finally, so settings are restored and
                            ' AnalyzeList is cleared without ranking.
                            Return
                        End If

                    Loop
                    ' The Brightness setter turns 0 into 1.0, and AnalyzeResults only records
                    ' Brightness above 1, so contrast runs keep Brightness 0 in their AnalyzeItem.
                    Me.Brightness = 0

                    ' Cycle through FontColorContrast
                    Me.FontColorContrast = Me.AnalyzeStartingFontColorContrast
                    Do While Me.FontColorContrast <= Me.AnalyzeEndingFontColorContrast
                        Analyze = New OCR.AnalyzeItem
                        Call AnalyzeResults(Analyze)
                        AnalyzeList.Add(Analyze)
                        If Analyze.MaximumHeight > MaxHeightFound Then MaxHeightFound = Analyze.MaximumHeight
                        If Analyze.MaximumWidth > MaxWidthFound Then MaxWidthFound = Analyze.MaximumWidth
                        Me.FontColorContrast += Me.AnalyzeFontColorContrastIncrements
                        Call SetProgressIteration(ProgressIteration, ProgressPageStep)
                        FontColorContrastIncrement += 1
                        IterationCount += 1
                        If Me.m_abort = True Then
                            Return
                        End If

                    Loop
                End If

                Me.ResizeBitmap += Me.AnalyzeResizeBitmapIncrements
                ResizeBitmapIncrement += 1

                ' Stops enlarging once a run found a glyph taller than MaximumHeight or wider than
                ' MaximumWidth.
                If MaxHeightFound > Me.MaximumHeight OrElse MaxWidthFound > Me.MaximumWidth Then
                    Exit Do
                End If
                If Me.m_abort = True Then
                    Return
                End If
            Loop

            ' Order matters: CollectList marks outliers and counts duplicates, CollectTotals sets
            ' DuplicateResultOrder, CollectResults drops marked runs and picks one, and
            ' ReconcileResults builds the report from what remains.
            Call CollectList(AnalyzeList)
            Call CollectTotals(AnalyzeList)
            Analyze = CollectResults(AnalyzeList)
            ' Only the flag is set; the chosen settings are not copied back, since Finally
            ' restores the caller's values.
            Analyze.Winner = True

            Call ReconcileResults(AnalyzeList)

        Catch ex As Exception
            ' Direct calls rethrow the message; threaded runs record it; aborted runs do neither.
            If Me.m_abort = False AndAlso Me.m_SetPropertiesAutomatically = False Then
                Throw New Errors.OCR_Exception(ex.Message)
            End If
            If Not Me.m_abort Then
                Me.m_threaderror = True
                Me.m_threaderrormessage = ex.Message
            End If
        Finally
            Me.m_RunningAnalyze = False
            Me.m_ProgressPosition = 100

            Me.Brightness = SavedBrightness
            Me.FontColorContrast = FontColorContrast
            Me.ResizeBitmap = ResizeBitmap
            Me.MaximumHeight = MaximumHeight
            Me.MaximumWidth = MaximumWidth
            Me.MaximumSize = MaximumSize
            Me.AnalyzeDefaultBrightness = DefaultBrightness
            Me.AnalyzeStartingBrightness = StartingBrightness
            Me.AnalyzeEndingBrightness = EndingBrightness
            Me.AnalyzeBrightnessIncrements = BrightnessIncrements
            Me.AnalyzeResizeBitmap = AnalyzeResizeBitmap
            Me.AnalyzeDefaultResizeBitmap = DefaultResizeBitmap
            Me.AnalyzeStartingResizeBitmap = StartingResizeBitmap
            Me.AnalyzeEndingResizeBitmap = EndingResizeBitmap
            Me.AnalyzeResizeBitmapIncrements = ResizeBitmapIncrements
            Me.AnalyzeFontColorContrast = AnalyzeFontColorContrast
            Me.AnalyzeDefaultFontColorContrast = DefaultFontColorContrast
            Me.AnalyzeStartingFontColorContrast = StartingFontColorContrast
            Me.AnalyzeEndingFontColorContrast = EndingFontColorContrast
            Me.AnalyzeFontColorContrastIncrements = FontColorContrastIncrements

            If Not (AnalyzeList Is Nothing) Then
                Call AnalyzeList.Clear()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when AnalyzeAutomatic is false. The baseline's largest glyph picks a size band:
    ''' height and width both at most 12, both at most 32, or larger. Smaller glyphs get larger
    ''' resize ranges; black-and-white small glyphs sweep 1.0 to 4.0 by 0.25, which is 13 steps.
    ''' Colour images also get fixed brightness and contrast ranges.
    ''' </summary>
    Private Sub MatchTextAndLayoutWithBlackWhiteColors(ByVal Analyze As OCR.AnalyzeItem)
        Dim MaxHeight As Integer = 12
        Dim MaxWidth As Integer = 32
        If Me.m_analyzeAutomatic = False Then Return

        If m_segment.BlackAndWhite Then
            If Analyze.MaximumHeight <= MaxHeight AndAlso Analyze.MaximumWidth <= MaxHeight Then
                Me.AnalyzeStartingResizeBitmap = 1.0D
                Me.AnalyzeEndingResizeBitmap = 4.0D
                Me.AnalyzeResizeBitmapIncrements = 0.25D
            ElseIf Analyze.MaximumHeight <= MaxWidth AndAlso Analyze.MaximumWidth <= MaxWidth Then
                Me.AnalyzeStartingResizeBitmap = 1.0D
                Me.AnalyzeEndingResizeBitmap = 3.0D
                Me.AnalyzeResizeBitmapIncrements = 0.5D
            Else
                Me.AnalyzeStartingResizeBitmap = 0.5D
                Me.AnalyzeEndingResizeBitmap = 2.0D
                Me.AnalyzeResizeBitmapIncrements = 0.5D
            End If
        Else
            Me.AnalyzeStartingBrightness = 6
            Me.AnalyzeEndingBrightness = 8.5
            Me.AnalyzeBrightnessIncrements = 0.5

            Me.AnalyzeStartingFontColorContrast = 50
            ' Sets the default contrast, not the ending one; the ending value stays whatever
            ' AnalyzeEndingFontColorContrast holds, 300 from its field initializer.
            Me.AnalyzeDefaultFontColorContrast = 300
            Me.AnalyzeFontColorContrastIncrements = 50

            If Analyze.MaximumHeight <= MaxHeight AndAlso Analyze.MaximumWidth <= MaxHeight Then
                Me.AnalyzeStartingResizeBitmap = 1.0D
                Me.AnalyzeEndingResizeBitmap = 3.0D
                Me.AnalyzeResizeBitmapIncrements = 0.5D
            ElseIf Analyze.MaximumHeight <= MaxWidth AndAlso Analyze.MaximumWidth <= MaxWidth Then
                Me.AnalyzeStartingResizeBitmap = 1.0D
                Me.AnalyzeEndingResizeBitmap = 2.0D
                Me.AnalyzeResizeBitmapIncrements = 0.5D
            Else
                Me.AnalyzeStartingResizeBitmap = 0.5D
                Me.AnalyzeEndingResizeBitmap = 1.5D
                Me.AnalyzeResizeBitmapIncrements = 0.5D
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accumulates fractional steps in ProgId so rounding does not drift: three steps of 1.67 give
    ''' 5.01 and a position of 5. Once the rounded sum would reach 100, ProgId is pinned at 100.
    ''' </summary>
    Private Sub SetProgressIteration(ByRef ProgId As Double, ByVal ProgressStep As Double)

        If System.Convert.ToInt32(ProgId + ProgressStep) >= 100 Then
            ProgId = 100
        Else
            ProgId = ProgId + ProgressStep
        End If
        Me.m_ProgressPosition = System.Convert.ToInt32(ProgId)
    End Sub

    ''' <summary>
    ''' Runs ProcessText with the current settings, copies the settings and the text into the item,
    ''' clears m_text and totals the glyphs. Any exception is swallowed, so the caller still adds
    ''' the item with whatever fields were filled.
    ''' </summary>
    Private Sub AnalyzeResults(ByVal Analyze As OCR.AnalyzeItem)
        'Processes the image with the current settings and collects the results
        Try
            ProcessText()
            ' Contrast runs have Brightness 1.0, so only brightness runs record a brightness value
            ' here.
            If Me.Brightness > 1 Then
                Analyze.Brightness = Me.Brightness
            End If
            Analyze.FontColorContrast = Me.FontColorContrast
            Analyze.ResizeBitmap = Me.ResizeBitmap
            ' Read through Text, which returns the real text because m_RunningAnalyze is set.
            Analyze.Results = Me.Text
            Analyze.TrimResults()
            Me.m_text = ""
            AnalyzeElements(Analyze)
        Catch ex As Exception
            Dim msg As String = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Walks the page from the last ProcessText run. Ignored glyphs only add to IgnoreCount; the
    ''' others add to counts, size maxima and disqualifications, put their own class's score into
    ''' Winners and the other three into Losers. An upper-case glyph scoring Upper 0.9, Lower 0.2,
    ''' Numeric 0.1, Special 0 adds 0.9 to Winners and 0.3 to Losers.
    ''' </summary>
    Private Sub AnalyzeElements(ByVal Analyze As OCR.AnalyzeItem)
        'Collects the recognition totals of every character on the page
        Dim oSection As Page.Section
        Dim oSectionRow As Page.SectionRow
        Dim oWord As Page.Word

        For Each oSection In Me.m_segment.PG.SectionList
            For Each oSectionRow In oSection.RowList
                For Each oWord In oSectionRow.WordList
                    oWord.ElementList.Sort(New Page.ElementSort(Page.ElementSort.SortOrder.ColumnNumber))

                    For Each pElement As Page.ElementX In oWord.ElementList
                        If pElement.Ignore Then
                            Analyze.IgnoreCount += 1
                        Else
                            Analyze.CharacterCount += 1
                            If pElement.Height >= Analyze.MaximumHeight Then Analyze.MaximumHeight = pElement.Height
                            If pElement.Width >= Analyze.MaximumWidth Then Analyze.MaximumWidth = pElement.Width
                            Analyze.DisqualifyCount += pElement.DisqualifyCount
                            If pElement.NetworkType = CaseType.UpperCase Then
                                Analyze.Winners += pElement.UpperCodeResult
                                Analyze.Winners2 += pElement.UpperCodeResult2
                            ElseIf pElement.NetworkType = CaseType.LowerCase Then
                                Analyze.Winners += pElement.LowerCodeResult
                                Analyze.Winners2 += pElement.LowerCodeResult2
                            ElseIf pElement.NetworkType = CaseType.Numeric Then
                                Analyze.Winners += pElement.NumericCodeResult
                                Analyze.Winners2 += pElement.NumericCodeResult2
                            ElseIf pElement.NetworkType = CaseType.SpecialCharacters Then
                                Analyze.Winners += pElement.SpecialCodeResult
                                Analyze.Winners2 += pElement.SpecialCodeResult2
                                Analyze.SpecialCharacterCount += 1
                            End If

                            If pElement.NetworkType <> CaseType.UpperCase Then
                                Analyze.Losers += pElement.UpperCodeResult
                                Analyze.Losers2 += pElement.UpperCodeResult2
                            End If
                            If pElement.NetworkType <> CaseType.LowerCase Then
                                Analyze.Losers += pElement.LowerCodeResult
                                Analyze.Losers2 += pElement.LowerCodeResult2
                            End If
                            If pElement.NetworkType <> CaseType.Numeric Then
                                Analyze.Losers += pElement.NumericCodeResult
                                Analyze.Losers2 += pElement.NumericCodeResult2
                            End If
                            If pElement.NetworkType <> CaseType.SpecialCharacters Then
                                Analyze.Losers += pElement.SpecialCodeResult
                                Analyze.Losers2 += pElement.SpecialCodeResult2
                            End If
                        End If
                    Next
                Next
            Next
        Next

    End Sub


    ''' <summary>
    ''' Marks runs with too many special characters, fills Winners3 and Losers3 for strong runs,
    ''' marks runs whose glyph count is far from the average, then counts identical and same-length
    ''' results for every run. Runs marked in the average step stay in the list until the next
    ''' SortList.
    ''' </summary>
    Private Sub CollectList(ByVal AnalyzeList As ArrayList)
        Dim Analyze As OCR.AnalyzeItem = New OCR.AnalyzeItem
        Dim Analyze2 As OCR.AnalyzeItem = New OCR.AnalyzeItem
        Dim maxvalue As Double = 0

        AnalyzeList.Sort()  'IComparable
        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            ' A run of 12 glyphs with 5 special ones is marked, since 5 > 12 * 0.35 = 4.2; runs
            ' under 10 glyphs are never marked by this rule.
            If Analyze.SpecialCharacterCount > Analyze.CharacterCount * 0.35 AndAlso Analyze.CharacterCount >= 10 Then
                Analyze.Deleted = True
            Else
                If maxvalue < Analyze.Winners Then
                    maxvalue = Analyze.Winners
                End If
            End If
        Next

        Call SortList(AnalyzeList)

        Dim cutoff As Double 'cutoff is the certainty found to eliminate character found on the text by special character count

        ' Half the best Winners among unmarked runs; only runs at or above it get Winners3 and
        ' Losers3.
        cutoff = maxvalue * 0.5
        Dim totalcount As Integer = 0
        Dim totalsum As Integer = 0
        Dim sumaverage As Integer = 0
        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            If Analyze.Winners >= cutoff Then
                Analyze.Winners3 = Analyze.Winners + Analyze.Winners2
                Analyze.Losers3 = Analyze.Losers
            End If
        Next
        Call SortList(AnalyzeList)

        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            totalcount += 1
            totalsum += Analyze.CharacterCount
        Next
        If totalcount > 0 Then sumaverage = totalsum \ totalcount

        If totalcount > 0 Then

            For i As Integer = 0 To AnalyzeList.Count - 1
                Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
                ' Glyph counts 40, 42, 100 and 10 average 192 \ 4 = 48, so 100 (above 96) and 10
                ' (below 24) are marked.
                If Analyze.CharacterCount > sumaverage * 2 OrElse Analyze.CharacterCount < sumaverage \ 2 Then
                    Analyze.Deleted = True
                End If

            Next
        End If

        ' Every run matches itself, so both duplicate counts are at least 1.
        For i As Integer = 0 To AnalyzeList.Count - 1
            ' The code below decides who the best winner is by counting duplicates and setting DuplicateResultsCount 
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            For j As Integer = 0 To AnalyzeList.Count - 1
                Analyze2 = CType(AnalyzeList(j), OCR.AnalyzeItem)
                If Analyze.Results = Analyze2.Results Then
                    Analyze.DuplicateCount += 1
                End If
                If Analyze.Results.Length = Analyze2.Results.Length Then
                    Analyze.DuplicateResultCount += 1
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Drops marked runs and takes three candidates: highest Winners, highest Winners2 and the
    ''' first in Winners-and-Losers order. The pick prefers a strictly largest DuplicateResultOrder,
    ''' then DuplicateResultCount, then strictly fewest Losers, then fewest DisqualifyCount, else
    ''' the first. An empty list throws at AnalyzeList(0).
    ''' </summary>
    Private Function CollectResults(ByVal AnalyzeList As ArrayList) As OCR.AnalyzeItem
        Dim Analyze As New OCR.AnalyzeItem
        Dim Analyze2 As New OCR.AnalyzeItem
        Dim Analyze3 As New OCR.AnalyzeItem
        Dim aatest As New OCR.AnalyzeItem

        '###########################################################################
        SortList(AnalyzeList)
        AnalyzeList.Sort(New AnalyzeSort(AnalyzeSort.SortColumns.Winners))

        Analyze = CType(AnalyzeList(0), OCR.AnalyzeItem)

        AnalyzeList.Sort(New AnalyzeSort(AnalyzeSort.SortColumns.Winners2))

        Analyze2 = CType(AnalyzeList(AnalyzeList.Count - 1), OCR.AnalyzeItem)

        AnalyzeList.Sort(New AnalyzeSort(AnalyzeSort.SortColumns.WinnersLosers))

        Analyze3 = CType(AnalyzeList(0), OCR.AnalyzeItem)

        DisplayResults(Analyze)
        DisplayResults(Analyze2)
        DisplayResults(Analyze3)

        ' The candidates can be the same run: if the first two are one run, neither is strictly
        ' larger than the other, so the pick falls to a later test.
        If Analyze.DuplicateResultOrder > Analyze2.DuplicateResultOrder AndAlso Analyze.DuplicateResultOrder > Analyze3.DuplicateResultOrder Then
            Return Analyze
        ElseIf Analyze2.DuplicateResultOrder > Analyze.DuplicateResultOrder AndAlso Analyze2.DuplicateResultOrder > Analyze3.DuplicateResultOrder Then
            Return Analyze2
        ElseIf Analyze3.DuplicateResultOrder > Analyze.DuplicateResultOrder AndAlso Analyze3.DuplicateResultOrder > Analyze2.DuplicateResultOrder Then
            Return Analyze3
        ElseIf Analyze.DuplicateResultCount > Analyze2.DuplicateResultCount AndAlso Analyze.DuplicateResultCount > Analyze3.DuplicateResultCount Then
            Return Analyze
        ElseIf Analyze2.DuplicateResultCount > Analyze.DuplicateResultCount AndAlso Analyze2.DuplicateResultCount > Analyze3.DuplicateResultCount Then
            Return Analyze2
        ElseIf Analyze3.DuplicateResultCount > Analyze.DuplicateResultCount AndAlso Analyze3.DuplicateResultCount > Analyze2.DuplicateResultCount Then
            Return Analyze3

        ElseIf Analyze.Losers < Analyze2.Losers AndAlso Analyze.Losers < Analyze3.Losers Then
            Return Analyze
        ElseIf Analyze2.Losers < Analyze.Losers AndAlso Analyze2.Losers < Analyze3.Losers Then
            Return Analyze2
        ElseIf Analyze3.Losers < Analyze.Losers AndAlso Analyze3.Losers < Analyze2.Losers Then
            Return Analyze3

        ElseIf Analyze.DisqualifyCount < Analyze2.DisqualifyCount AndAlso Analyze.DisqualifyCount < Analyze3.DisqualifyCount Then
            Return Analyze
        ElseIf Analyze2.DisqualifyCount < Analyze.DisqualifyCount AndAlso Analyze2.DisqualifyCount < Analyze3.DisqualifyCount Then
            Return Analyze2
        ElseIf Analyze3.DisqualifyCount < Analyze.DisqualifyCount AndAlso Analyze3.DisqualifyCount < Analyze2.DisqualifyCount Then
            Return Analyze3
        Else
            Return Analyze
        End If
    End Function

    ''' <summary>
    ''' Builds a histogram of glyph counts from 0 to 499, ignoring larger counts, and finds the most
    ''' common count, the smallest one winning ties. Counts 40, 40, 41, 40 and 39 give 40 with
    ''' frequency 3, so those three runs get DuplicateResultOrder 3. Runs still marked Deleted take
    ''' part.
    ''' </summary>
    Private Sub CollectTotals(ByVal AnalyzeList As ArrayList)
        Dim Analyze As OCR.AnalyzeItem = New OCR.AnalyzeItem
        Dim Analyze2 As OCR.AnalyzeItem = New OCR.AnalyzeItem
        Dim CountList(499) As Integer

        For i As Integer = 0 To 499
            CountList(i) = 0
        Next

        AnalyzeList.Sort()
        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            If Analyze.CharacterCount < 500 Then
                CountList(Analyze.CharacterCount) = CountList(Analyze.CharacterCount) + 1
            End If
        Next
        Dim MaxCount As Integer = 0
        Dim MaxCountInt As Integer = 0
        For i As Integer = 0 To 499
            If CountList(i) > MaxCount Then
                MaxCount = CountList(i)
                MaxCountInt = i
            End If
        Next
        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            If Analyze.CharacterCount = MaxCountInt Then
                Analyze.DuplicateResultOrder = CountList(MaxCountInt)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lists of one item or none are left as they are, even when that item is marked Deleted;
    ''' otherwise marked items are removed before sorting by CompareTo.
    ''' </summary>
    Private Sub SortList(ByVal AnalyzeList As ArrayList)

        Dim Analyze As New OCR.AnalyzeItem

        If AnalyzeList.Count <= 1 Then
            Return
        End If
        'deletes all elements listed as deleted
        For i As Integer = AnalyzeList.Count - 1 To 0 Step -1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            If Analyze.Deleted = True Then
                AnalyzeList.RemoveAt(i)
            End If
        Next
        'sort list in reference

        AnalyzeList.Sort()

    End Sub

    ''' <summary>
    ''' Sorts by CompareTo and writes every run to the console.
    ''' </summary>
    Private Sub SortList2(ByVal AnalyzeList As ArrayList)
        Dim Analyze As New OCR.AnalyzeItem

        'sort list in reference
        AnalyzeList.Sort()

        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            DisplayResults(Analyze)
        Next
    End Sub

    ''' <summary>
    ''' Orders runs by Winners, highest first, and groups runs whose Results match after trimming:
    ''' each group's text is written once, followed by numbered setting lines for each of its runs.
    ''' The report is rendered to m_analyzeBitmap at size 10. Runs reading "AB", "AB" and "A8" give
    ''' "AB" with 1) and 2), then "A8" with 1).
    ''' </summary>
    Private Sub ReconcileResults(ByVal AnalyzeList As ArrayList)
        'sort by winner
        AnalyzeList.Sort(New AnalyzeSort(AnalyzeSort.SortColumns.Winners))
        Dim Analyze As AnalyzeItem = New AnalyzeItem
        Dim Analyze2 As AnalyzeItem = New AnalyzeItem
        Dim ConvertedStr As String = ""
        Dim myReport As String = ""
        Dim ResultCount As Integer = 0
        Dim AnalyzePageResults As String = c.agh

        For i As Integer = 0 To AnalyzeList.Count - 1
            Analyze = CType(AnalyzeList(i), OCR.AnalyzeItem)
            If Analyze.Printed = False Then
                ResultCount = 1
                Analyze.Printed = True
                ' AnalyzeResultsMultiLine chooses the raw text with its line breaks or the
                ' single-line form from TrimResults.
                If AnalyzeResultsMultiLine = True Then
                    ConvertedStr = Analyze.Results
                Else
                    ConvertedStr = Analyze.ResultsTrim
                End If

                ConvertedStr = c.agj & ConvertedStr.Trim & c.agl
                myReport = ResultCount.ToString("#0").PadLeft(2) & ") " & _DisplayResults(Analyze)
                AnalyzePageResults += (ConvertedStr) & (myReport)

                For j As Integer = 0 To AnalyzeList.Count - 1
                    ' Collect all other results with the same text

                    Analyze2 = CType(AnalyzeList(j), OCR.AnalyzeItem)
                    If Analyze2.Printed = False AndAlso Analyze.Results.Trim = Analyze2.Results.Trim Then
                        ResultCount += 1
                        myReport = ResultCount.ToString("#0").PadLeft(2) & ") " & _DisplayResults(Analyze2)
                        AnalyzePageResults += (myReport)
                        Analyze2.Printed = True
                    End If
                Next
            End If
        Next

        AnalyzePageResults = AnalyzePageResults.Trim

        Me.m_analyzeBitmap = Me.m_bmp.TextToImage(AnalyzePageResults, c.agn, 10)
    End Sub

    ''' <summary>
    ''' Writes one run's totals to the console; the winner gets a three-line header, brightness
    ''' appears only above 1 and contrast only above 0.
    ''' </summary>
    Private Sub DisplayResults(ByVal Analyze As OCR.AnalyzeItem)
        '###########################################################################################

        Console.WriteLine()
        If Analyze.Winner = True Then
            Console.WriteLine(c.agp)
            Console.WriteLine(c.agr)
            Console.WriteLine(c.agt)

        Else
            Console.WriteLine(c.agv)
        End If
        Console.WriteLine(c.agx & Analyze.Results)
        Console.WriteLine(c.agz & Analyze.Winners.ToString())
        Console.WriteLine(c.ahb & Analyze.Losers.ToString())
        Console.WriteLine(c.ahd & Analyze.Winners2.ToString())
        Console.WriteLine(c.ahf & Analyze.Losers2.ToString())
        Console.WriteLine(c.ahh & Analyze.IgnoreCount.ToString())
        Console.WriteLine(c.ahj & Analyze.CharacterCount.ToString())
        Console.WriteLine(c.ahl & Analyze.ResizeBitmap.ToString())

        If Analyze.Brightness > 1 Then
            Console.WriteLine(c.ahn & Analyze.Brightness.ToString())
        End If
        If Analyze.FontColorContrast > 0 Then
            Console.WriteLine(c.ahp & Analyze.FontColorContrast.ToString())
        End If
        Console.WriteLine(c.ahr & Analyze.DisqualifyCount.ToString())
        Console.WriteLine(c.aht & Analyze.SpecialCharacterCount.ToString())
        Console.WriteLine(c.ahv & Analyze.DuplicateCount.ToString())
        Console.WriteLine(c.ahx & Analyze.DuplicateResultOrder.ToString())

    End Sub

    ''' <summary>
    ''' Formats one report line: resize with two decimals, brightness with two decimals only above
    ''' 1, and contrast padded on the left to four characters only above 0.
    ''' </summary>
    Private Function _DisplayResults(ByVal Analyze As OCR.AnalyzeItem) As String
        Dim myReport As String = ""

        myReport += (c.ahz & Analyze.ResizeBitmap.ToString("F2") & "   ")

        If Analyze.Brightness > 1 Then
            myReport += c.aib & Analyze.Brightness.ToString("F2") & c.aid
        End If
        If Analyze.FontColorContrast > 0 Then
            myReport += c.aif & Analyze.FontColorContrast.ToString(c.aih).PadLeft(4) & vbLf
        End If
        Return myReport
    End Function


#End Region


    ''' <summary>
    ''' Resolves paths for the current Language and DefaultFolder, then disposes and clears every
    ''' engine so VerifyNetworks rebuilds them from the new files; m_attributes keeps its old
    ''' references until then. Errors are swallowed.
    ''' </summary>
    Public Sub InitializeNetworkFiles()   'Force files to be set

        Try
            Me.SetFiles()   'set file pathways

            If Not Me.m_UpperCaseNetworkEngine Is Nothing Then
                Me.m_UpperCaseNetworkEngine.Dispose()
                Me.m_UpperCaseNetworkEngine = Nothing
            End If
            If Not Me.m_LowerCaseNetworkEngine Is Nothing Then
                Me.m_LowerCaseNetworkEngine.Dispose()
                Me.m_LowerCaseNetworkEngine = Nothing
            End If
            If Not Me.m_NumericNetworkEngine Is Nothing Then
                Me.m_NumericNetworkEngine.Dispose()
                Me.m_NumericNetworkEngine = Nothing
            End If
            If Not Me.m_SpecialNetworkEngine Is Nothing Then
                Me.m_SpecialNetworkEngine.Dispose()
                Me.m_SpecialNetworkEngine = Nothing
            End If

            If Not m_AllNetworkEngine Is Nothing Then
                m_AllNetworkEngine.Dispose()
                m_AllNetworkEngine = Nothing
            End If
        Catch

        End Try
    End Sub

#Region "  MISC ROUTINES  "       '*********************************************************************

    ''' <summary>
    ''' True when a debugger is attached or the process name ends with c.aij; the Process object is
    ''' disposed as soon as its name has been read.
    ''' </summary>
    Private Function VerifyDebugModeRunning() As Boolean
        VerifyDebugModeRunning = False
        Dim myProcess As System.Diagnostics.Process
        Dim myprocessname As String
        myProcess = System.Diagnostics.Process.GetCurrentProcess
        myprocessname = myProcess.ProcessName
        myProcess.Dispose()

        If System.Diagnostics.Debugger.IsAttached OrElse myprocessname.EndsWith(c.aij) Then
            VerifyDebugModeRunning = True
        End If

    End Function

    ''' <summary>
    ''' Returns a licence code through the GoTo label. Code 0 first requires the expected manifest
    ''' module name, otherwise 11. A listed OrderID and RegistrationCodes pair gives 6. The
    ''' remaining checks run only when all registration fields match fixed values: marker files give
    ''' 2, a date outside a fixed window writes markers and a zero count and gives 3, counted codes
    ''' use the stored count, and the product number gives 1. An exception gives 5.
    ''' </summary>
    Private Function Register(ByVal ProductCode As Integer) As Integer

        Dim Register_First_Date As Date = New Date(2015, 1, 10)

        Dim Register_Last_Date As Date = New Date(2015, 4, 15)

        Dim Register_Current_Count As Integer = 100

        Dim Register_Product_Number As String = c.ail
        Dim Register_Bait_File_Name As String = c.ain
        Dim Register_Key_Name_B As String = c.aip
        Dim Register_Key_Name_C As String = c.air
        Dim Register_RunTime_Name As String = c.ait
        Dim Register_Key_Name_D As String = c.aiv

        Dim Register_Debit_File_Name As String = ""

        Dim Register_Count_Name As String = ""

        Dim Register_Common_Name As String = ""

        Dim Register_Tail_A As String = c.aix
        Dim Register_Tail_B As String = c.aiz
        Dim Register_Tail_C As String = c.ajb

        Dim Register_Return_Code As Integer = 0

        Try

            If ProductCode = 0 Then
                Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                Dim name As String = objAssembly.ManifestModule.Name
                Dim fullname As String = objAssembly.FullName
                If Not (name.Trim = c.ajd) Then
                    Register = 11
                    GoTo Exit_Function
                End If
            End If
            '##################################################################################################################################################

            Dim getRegKey As String = Me.OrderID.Trim & ":" & Me.RegistrationCodes.Trim

            Select Case getRegKey
                Case c.ajf
                    Register = 6
                    GoTo Exit_Function
            End Select
            '#################################################################################################################################################

            Register_Debit_File_Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)

            Register_Bait_File_Name = Register_Debit_File_Name & "\" & Register_Bait_File_Name

            Register_Count_Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Cookies)

            Register_Key_Name_B = Register_Count_Name & "\" & Register_Key_Name_B

            Register_Common_Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

            Register_Key_Name_C = Register_Common_Name & "\" & Register_Key_Name_C

            If (Me.ProductName = c.ajh AndAlso Me.CustomerName = c.ajj AndAlso Me.OrderID = c.ajl _
            AndAlso Me.RegistrationCodes.StartsWith(c.ajn) AndAlso Me.ActivationKey = c.ajp) Then

                ' An existing first or third marker gives 2 at once; the second only when its text
                ' contains c.ajr.
                If System.IO.File.Exists(Register_Bait_File_Name) Then

                    Register = 2

                    GoTo Exit_Function

                ElseIf System.IO.File.Exists(Register_Key_Name_B) Then

                    If System.IO.File.ReadAllText(Register_Key_Name_B).Contains(c.ajr) Then

                        Register = 2

                        GoTo Exit_Function

                    End If

                ElseIf System.IO.File.Exists(Register_Key_Name_C) Then

                    Register = 2

                    GoTo Exit_Function

                End If

                ' Outside the window the markers are written only where no file exists yet, and
                ' the stored count is set to 0.
                If System.DateTime.Today > Register_Last_Date OrElse System.DateTime.Today < Register_First_Date Then

                    Try

                        'ACTIVE DAYS OUT OF RANGE >> CREATE SEVERAL DECOYS
                        Call Register_Set_Value(Register_Bait_File_Name, Register_Tail_A, -184, -12345)

                        Call Register_Set_Value(Register_Key_Name_B, Register_Tail_B, -154, -54321)

                        Call Register_Set_Value(Register_Key_Name_C, Register_Tail_C, -123, -2222)

                    Catch

                    End Try

                    Register_Current_Count = 0

                    Call CreateCount(Register_RunTime_Name, Register_Key_Name_D, Register_Current_Count)

                    Register = 3

                    GoTo Exit_Function

                ElseIf Me.RegistrationCodes = c.ajt Then

                    ' The counted branch subtracts ProductCode from a stored count that starts at
                    ' 100 when none exists; its own return codes pass straight through.
                    Register_Return_Code = Register_Decrement_Function(Register_RunTime_Name, Register_Key_Name_D, Register_Current_Count, ProductCode)

                    Register = Register_Return_Code

                    GoTo Exit_Function

                ElseIf Me.RegistrationCodes.ToUpper().Trim = Register_Product_Number.ToUpper().Trim Then
                    Register = 1
                    GoTo Exit_Function
                Else
                    Register = 0
                    GoTo Exit_Function

                End If

            End If

            ' Registration fields that do not match the fixed values give 0, which callers follow
            ' with VerifyRegistered.
            Register = 0

        Catch

            Register = 5

        End Try
Exit_Function:

    End Function

    ''' <summary>
    ''' Leaves an existing file alone and returns True. Otherwise it writes the tail text and sets
    ''' creation and last-write times to now plus the day and second offsets; -184 days and -12345
    ''' seconds put both times about six months and three hours and twenty-six minutes in the past.
    ''' Any error returns False.
    ''' </summary>
    Private Function Register_Set_Value(ByVal Register_Shell As String, ByVal Register_Tail As String, Optional ByVal Register_Set_Day As Integer = 0, Optional ByVal Register_Set_Second As Integer = 0) As Boolean

        Dim Register_Shell_File As System.IO.StreamWriter = Nothing

        Try
            '#################################################################################################################################################

            If System.IO.File.Exists(Register_Shell) Then Return True

            '#################################################################################################################################################

            Register_Shell_File = System.IO.File.CreateText(Register_Shell)

            Register_Shell_File.Write(Register_Tail)

            Register_Shell_File.Close()

            '#################################################################################################################################################

            Dim Register_Shell_Date As Date = System.DateTime.Now.AddDays(CType(Register_Set_Day, Double))

            Register_Shell_Date = Register_Shell_Date.AddSeconds(CType(Register_Set_Second, Double))

            System.IO.File.SetCreationTime(Register_Shell, Register_Shell_Date)

            System.IO.File.SetLastWriteTime(Register_Shell, Register_Shell_Date)

            '#################################################################################################################################################

            Return True

        Catch

            Return False

        Finally
            If Not Register_Shell_File Is Nothing Then
                Register_Shell_File.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reads the encrypted count from the registry entry, creating it with Register_Count when
    ''' missing, decrypts and checks it, then subtracts ProductCode and writes it back. Stored 100
    ''' with ProductCode 1 becomes 99 and returns 1; stored 1 becomes 0 and still returns 1; the
    ''' next call returns 8. ProductCode 0 only checks.
    ''' </summary>
    Private Function Register_Decrement_Function(ByVal Register_Path As String, ByVal Register_Key As String, ByVal Register_Count As Integer, ByVal ProductCode As Integer) As Integer

        Dim Register_Pass As Boolean = False

        Dim Register_Registry_Value As String = ""

        Dim Register_Current_Count As Integer = Register_Count

        Try

            Register_Pass = ReadRegistration(Register_Path, Register_Key, Register_Registry_Value)

            ' A key that exists without the entry reads as True with a value of Nothing, so both
            ' cases lead to creating the entry.
            If Register_Pass = False OrElse Register_Registry_Value Is Nothing Then

                Register_Pass = CreateCount(Register_Path, Register_Key, Register_Current_Count)

                If Register_Pass = False Then Return 6

                Register_Pass = ReadRegistration(Register_Path, Register_Key, Register_Registry_Value)

            End If

            'DECRYPT VALUE FROM SHELL
            Register_Pass = ReadRegistration(Register_Path, Register_Key, Register_Registry_Value)

            Register_Pass = Register_Decrypt_Count(Register_Registry_Value, Register_Current_Count)

            If Register_Pass = False Then Return 7

            '##################################################################################################################################################

            If Register_Current_Count <= 0 Then Return 8

            If ProductCode = 0 Then Return 1

            Register_Current_Count = Register_Current_Count - ProductCode

            If Register_Current_Count < 0 Then Register_Current_Count = 0

            Register_Pass = CreateCount(Register_Path, Register_Key, Register_Current_Count)

            If Register_Pass = False Then Return 9

            Return 1

        Catch

            Return 10

        End Try

    End Function
    ''' <summary>
    ''' Opens the subkey of the current user read-only and reads szEntry as a string. Returns False
    ''' when the key is missing or reading throws, and True when the key exists even if the entry is
    ''' absent.
    ''' </summary>
    Private Function ReadRegistration(ByVal szKey As String, ByVal szEntry As String, ByRef szValue As String) As Boolean

        Dim reg As Microsoft.Win32.RegistryKey

        szValue = ""

        Try
            reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(szKey)
            If reg Is Nothing Then
                reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(szKey)
            End If
            '##################################################################################################################################################

            If (Not (reg Is Nothing)) Then
                szValue = DirectCast(reg.GetValue(szEntry), String)

            End If
            If reg Is Nothing Then
                Return False
            Else
                If Not (reg Is Nothing) Then
                    reg.Close()
                End If
                Return (True)
            End If

        Catch

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Decrypts the stored text, requires 12 characters after trimming, requires the first eight to
    ''' equal the computer ID, and parses the last four as the count; any mismatch or parse failure
    ''' returns False.
    ''' </summary>
    Private Function Register_Decrypt_Count(ByVal Register_Shelf_Text As String, ByRef Register_Count As Integer) As Boolean

        Dim Register_Decrypt_Text As String = ""

        Try

            If Register_Shelf_Text Is Nothing Then

                Return False

            End If

            '#################################################################################################################################################

            Register_Decrypt_Text = m_autoscale.Decrypt(Register_Shelf_Text, c.ajv)

            If Register_Decrypt_Text Is Nothing Then

                Return False

            ElseIf Register_Decrypt_Text.Trim.Length <> 12 Then

                Return False

            ElseIf Register_Decrypt_Text.Substring(0, 8) <> Me.m_chez.GetComputerID Then

                Return False

            End If

            '#################################################################################################################################################

            Dim Register_Count_Text As String = Register_Decrypt_Text.Substring(8, 4)

            '#################################################################################################################################################

            Try

                Register_Count = System.Convert.ToInt32(Register_Count_Text)

                Return True

            Catch

                Return False

            End Try

        Catch

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Creates or opens the subkey of the current user, stores the computer ID followed by the
    ''' count formatted with c.ajx, encrypted, under szEntry, and closes the key; an empty
    ''' encryption result or any error returns False.
    ''' </summary>
    Private Function CreateCount(ByVal szKey As String, ByVal szEntry As String, ByRef szValue As Integer) As Boolean

        Dim reg As Microsoft.Win32.RegistryKey = Nothing

        Try

            Try
                reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(szKey)
            Catch
                reg = Nothing
            End Try

            If reg Is Nothing Then

                reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(szKey)
            End If

            If reg Is Nothing Then
                Return False
            End If

            Dim rKey As String

            Try
                rKey = Me.m_chez.GetComputerID & szValue.ToString(c.ajx)
                rKey = Me.m_autoscale.Encrypt(rKey, c.ajz)

                If rKey.Trim.Length = 0 Then
                    Return False
                End If
                reg.SetValue(szEntry, rKey)

                Return True

            Catch
                Return False
            Finally
                If Not reg Is Nothing Then
                    reg.Close()
                End If
            End Try

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Velner is reset on every call and set only when Register(0) returns 1, so it reflects the
    ''' latest check. Otherwise the result of QuickVerify is returned for type 0 when ProductID is 0
    ''' or 2, for type 1 when it is 1 or 2, and for type 2 whatever ProductID holds. Every other
    ''' case is False.
    ''' </summary>
    Private Function VerifyRegistered(ByVal pProductType As Integer) As Boolean
        'Verify Product is Licensed to the user before allowing the Product to run.
        Me.m_autoscale.Velner = False
        If Register(0) = 1 Then
            Me.m_autoscale.Velner = True
            Return True
        End If

        Dim bVerified As Boolean = Me.m_autoscale.QuickVerify()

        If pProductType = 0 Then
            If Me.m_autoscale.ProductID = 0 OrElse Me.m_autoscale.ProductID = 2 Then
                Return bVerified
            End If
        End If
        If pProductType = 1 Then
            If Me.m_autoscale.ProductID = 1 OrElse Me.m_autoscale.ProductID = 2 Then
                Return bVerified
            End If
        End If
        If pProductType = 2 Then
            Return bVerified
        End If
        Return False
    End Function

#End Region   '********************************************************************************************************

#Region "  BMP Methods  "       '********************************************************************************************

    ''' <summary>
    ''' Ignored during Analyze; with imax 0 the position is left as it was, and the result is capped
    ''' at 100.
    ''' </summary>
    Private Sub SetProgressCount(ByVal i As Integer, ByVal imax As Integer)
        If (Me.m_RunningAnalyze) Then Return
        If imax > 0 Then
            Me.m_ProgressPosition = 25 + i * c_BarcodeProgress \ imax
        End If
        If Me.m_ProgressPosition > 100 Then
            Me.m_ProgressPosition = 100
        End If

    End Sub

    ''' <summary>
    ''' Builds prefix, underscore, name and extension, then puts DefaultFolder in front with exactly
    ''' one backslash between. DefaultFolder is trimmed and stored back as a side effect.
    ''' </summary>
    Private Function ReturnFileName(ByVal DirectoryAndFilename As String, ByVal Productname As String, ByVal Extension As String) As String
        Dim ReturnString As String
        ReturnString = DirectoryAndFilename & "_" & Productname & "." & Extension
        If Me.m_DefaultFolder.Trim.Length = 0 Then
            Return ReturnString
        End If
        Me.m_DefaultFolder = Me.m_DefaultFolder.Trim
        Dim l As Integer = Me.m_DefaultFolder.Length
        If Me.m_DefaultFolder.EndsWith("\") Then
            ReturnString = Me.m_DefaultFolder & ReturnString
        Else
            ReturnString = Me.m_DefaultFolder & "\" & ReturnString
        End If
        Return ReturnString
    End Function
#End Region   '********************************************************************************************


#Region "  Public Properties for OCR  "        '*************************************************************************

    <Description("Process Text or Barcodes"), DefaultValue(BribeDor.OCRType.Text), Category(" OCR"), Browsable(True)> _
    Public Property OCRType() As BribeDor.OCRType
        Get
            Return Me.m_OCRType
        End Get
        Set(ByVal Value As BribeDor.OCRType)
            Me.m_OCRType = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the folder disposes loaded engines through InitializeNetworkFiles, so the next text
    ''' run reloads every network from the new location.
    ''' </summary>
    <Browsable(True), Category(" OCR"), Description("Path containing OCR Files")> _
    Public Property DefaultFolder() As String
        Get
            Return Me.m_DefaultFolder
        End Get
        Set(ByVal Value As String)
            Me.m_DefaultFolder = Value
            InitializeNetworkFiles()
        End Set
    End Property

    <DefaultValue(ProcessType.Process), Category(" OCR"), Description("Process Options"), Browsable(False)> _
    Public Property ProcessOptions() As ProcessType
        Get
            Return Me.m_processoptions
        End Get
        Set(ByVal Value As ProcessType)
            Me.m_processoptions = Value
        End Set
    End Property

    ''' <summary>
    ''' Only read by ProcessText when ProcessOptions is Analyze.
    ''' </summary>
    <DefaultValue(ZoneType.Column), Category(" OCR"), Description("Zone Selection"), Browsable(False)> _
    Public Property Zone() As ZoneType
        Get
            Return Me.m_Zone
        End Get
        Set(ByVal Value As ZoneType)
            Me.m_Zone = Value
        End Set
    End Property

    <Category("Barcode"), DefaultValue(BarcodeTypes.All), Description("Specify a Barcode Type to process. Select All to automatically determine the Barcode Type."), Browsable(True)> _
    Public Property BarcodeType() As BarcodeTypes
        Get
            Return Me.m_barcodetypes
        End Get
        Set(ByVal Value As BarcodeTypes)
            Me.m_barcodetypes = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored inside m_barcode; reading returns m_barcode's value, not a copy kept here.
    ''' </summary>
    <DefaultValue(TriState.Ignore), Browsable(True), Description("Include a Checksum value in the barcode. True=Calculate; False=Dont Calculate; Ignore=Calculate only if Valid"), Category("Barcode")> _
    Public Property CalculateChecksum() As TriState
        Get
            Return Me.m_barcode.Checksum
        End Get
        Set(ByVal New_CalculateChecksum As TriState)
            Me.m_barcode.Checksum = New_CalculateChecksum
        End Set
    End Property
    <Browsable(True), Description("Determine whether to display the checksum value in the result"), Category("Barcode")> _
    Public Property DisplayChecksum() As Boolean
        Get
            Return Me.m_barcode.DisplayChecksum
        End Get
        Set(ByVal New_DisplayChecksum As Boolean)
            Me.m_barcode.DisplayChecksum = New_DisplayChecksum
        End Set
    End Property

    <Browsable(True), Description("Start and Stop codes are required or optional."), Category("Barcode")> _
    Public Property StartStopCodesRequired() As Boolean
        Get
            Return Me.m_barcode.StartStopCodesRequired
        End Get
        Set(ByVal NewStartStopCodesRequired As Boolean)
            Me.m_barcode.StartStopCodesRequired = NewStartStopCodesRequired
        End Set
    End Property

    <Browsable(True), Description("Determine whether to display the start and stop values in the result"), Category("Barcode")> _
    Public Property StartStopCodesDisplay() As Boolean
        Get
            Return Me.m_barcode.StartStopCodesDisplay
        End Get
        Set(ByVal New_StartStopCodesDisplay As Boolean)
            Me.m_barcode.StartStopCodesDisplay = New_StartStopCodesDisplay
        End Set
    End Property


    <Browsable(False), Description("Determine whether to display the start and stop values in the result"), Category("Barcode")> _
    Public Property StartStopCodesCharacter() As String
        Get
            Return Me.m_barcode.StartStopCodesCharacter
        End Get
        Set(ByVal Value As String)
            Me.m_barcode.StartStopCodesCharacter = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching from None to IterateBrightness sets Brightness 6, margin 2 and step 0.5, so
    ''' Process_Process tries five brightness values; switching back sets Brightness 7 with margin
    ''' and step 0. Any other change only stores the value in both places.
    ''' </summary>
    <Browsable(True), Description("Toggle Error Correction."), Category("Barcode")> _
    Public Property ErrorCorrection() As ErrorCorrectionTypes
        Get
            Return Me.m_errorcorrection
        End Get
        Set(ByVal Value As ErrorCorrectionTypes)

            If Value = ErrorCorrectionTypes.IterateBrightness AndAlso Me.m_errorcorrection = ErrorCorrectionTypes.None Then
                'sets Brightness parameters when Brightness iteration is enabled
                Me.Brightness = Me.m_BrightnessIterateStart
                Me.BrightnessMargin = Me.m_BrightnessIterateMargin
                Me.BrightnessMarginIncrements = Me.m_BrightnessIterateIncrements

            ElseIf Value = ErrorCorrectionTypes.None AndAlso Me.m_errorcorrection = ErrorCorrectionTypes.IterateBrightness Then
                'resets Brightness parameters when Brightness iteration is disabled
                Me.Brightness = Me.m_BrightnessDefault
                Me.BrightnessMargin = 0
                Me.BrightnessMarginIncrements = 0
            End If
            Me.m_errorcorrection = Value
            Me.m_barcode.ErrorCorrection = Value
        End Set
    End Property

#Region "  Brightness  "       '*********************************************************************************
    'the following properties are used as minimum and maximum settings.
    <Browsable(False), Description("Brightness filter. Values are 1 to 9, 1 being the darkest and 9 the lightest. Used for grayscale and color images. If an image is too light use higher numbers to also include the lighter pixels. If an image is too dark, then use lower numbers to exclude extraneous pixels."), Category("Barcode")> _
    Public Property BrightnessMargin() As Double
        Get
            Return Me.m_g.ConvertToDouble(Me.m_BrightnessMargin)
        End Get
        Set(ByVal Value As Double)
            If (Value >= 10.0) Then
                Value = Me.m_g.ConvertToDouble(9.9)
            ElseIf (Value < 0.0) Then
                Value = Me.m_g.ConvertToDouble(0.0)
            End If
            Me.m_BrightnessMargin = Value
            Me.m_BrightnessMarginPercent = Me.m_g.ConvertToDouble(Value / 10)
        End Set
    End Property

    ''' <summary>
    ''' Clamped like BrightnessMargin; a value of 0 or less makes the barcode sweep stop after one
    ''' pass.
    ''' </summary>
    <Browsable(False), Description("Brightness filter. Values are 1 to 9, 1 being the darkest and 9 the lightest. Used for grayscale and color images. If an image is too light use higher numbers to also include the lighter pixels. If an image is too dark, then use lower numbers to exclude extraneous pixels."), Category("Barcode")> _
    Public Property BrightnessMarginIncrements() As Double
        Get
            Return Me.m_g.ConvertToDouble(Me.m_BrightnessMarginIncrements)
        End Get
        Set(ByVal Value As Double)
            If (Value >= 10.0) Then
                Value = Me.m_g.ConvertToDouble(9.9)
            ElseIf (Value < 0.0) Then
                Value = 0
            End If
            Me.m_BrightnessMarginIncrements = Value
            Me.m_BrightnessMarginIncrementsPercent = Me.m_g.ConvertToDouble(Value / 10)
        End Set
    End Property
#End Region '*************************************************************************************************
#Region "  MinimumMaximumBarWidthHeight  "       '*********************************************************************************

    'the following properties are used as minimum and maximum settings.

    <Category("Barcode"), Browsable(True), Description("Maximum width of a bar in a barcode")> _
    Public Property MaximumBarWidth() As Integer
        Get
            Return Me.m_segment.MaximumBarWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumBarWidth = Value
        End Set
    End Property

    <Browsable(True), Description("Maximum height of a bar in a barcode"), Category("Barcode")> _
    Public Property MaximumBarHeight() As Integer
        Get
            Return Me.m_segment.MaximumBarHeight
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumBarHeight = Value
        End Set
    End Property

    <Browsable(True), Description("Minimum width of a bar in a barcode"), Category("Barcode")> _
    Public Property MinimumBarWidth() As Integer
        Get
            Return Me.m_segment.MinimumBarWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumBarWidth = Value
        End Set
    End Property

    <Browsable(True), Description("Minimum height of a bar in a barcode"), Category("Barcode")> _
    Public Property MinimumBarHeight() As Integer
        Get
            Return Me.m_segment.MinimumBarHeight
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumBarHeight = Value
        End Set
    End Property

#End Region '*************************************************************************************************
#Region "  Error Handling  "       '*************************************************************************************

    <Description("Display characters that were processed but in error"), Browsable(True), Category("Barcode")> _
    Public Property DisplayErrors() As Boolean
        Get
            Return Me.m_errordisplay
        End Get
        Set(ByVal Value As Boolean)
            Me.m_errordisplay = Value
            Me.m_barcode.DisplayErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' ChrW(0) is replaced with "?", and the stored character is passed on to m_barcode as well.
    ''' </summary>
    <Description("Specify a character to denote as an error in the results."), Browsable(True), Category("Barcode")> _
    Public Property ErrorCharacter() As Char
        Get
            Return Me.m_errorcharacter
        End Get
        Set(ByVal Value As Char)
            If Value = ChrW(0) Then
                Me.m_errorcharacter = "?"c
            Else
                Me.m_errorcharacter = Value
            End If
            Me.m_barcode.ErrorCharacter = Me.m_errorcharacter
        End Set
    End Property


#End Region   '**********************************************************************************************

#Region "  PictureBox  "       '******************************************************************************

    ''' <summary>
    ''' Unhooks the previous Picture's mouse handlers from its PictureBox before wrapping the new
    ''' control, so events do not reach both wrappers; Nothing throws, and any failure is rethrown
    ''' with a message prefix.
    ''' </summary>
    Public Sub SetPictureBox(ByVal pPictureBox As System.Windows.Forms.PictureBox)
        'Integrates a PictureBox control to the OCR Component
        Try
            If Not pPictureBox Is Nothing Then
                If Not Me.m_pictureBox Is Nothing AndAlso Not Me.m_pictureBox.PictureBox Is Nothing Then
                    RemoveHandler Me.m_pictureBox.PictureBox.MouseDown, AddressOf Me.PictureBox.MouseDown
                    RemoveHandler Me.m_pictureBox.PictureBox.MouseMove, AddressOf Me.PictureBox.MouseMove
                    RemoveHandler Me.m_pictureBox.PictureBox.MouseUp, AddressOf Me.PictureBox.MouseUp
                End If
                Me.m_pictureBox = New Picture(Now.Day * Now.Month, pPictureBox)
            Else
                Throw New System.Exception(c.akb)
            End If
        Catch ex As Exception
            Throw New System.Exception(c.akd & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the bitmap into the Picture wrapper, then makes its original image the one processing
    ''' uses.
    ''' </summary>
    Public Sub LoadPictureBox(ByVal pBitmap As System.Drawing.Bitmap)
        Me.PictureBox.LoadPictureBox(pBitmap)
        Me.BitmapImage = Me.PictureBox.ImageOriginal
    End Sub

    ''' <summary>
    ''' Loads the file with the current page number and page count fields, then takes the wrapper's
    ''' original image as BitmapImage.
    ''' </summary>
    Public Sub LoadPictureBox(ByVal pFileName As String)
        Me.PictureBox.LoadPictureBox(pFileName, Me.m_PageNumber, Me.m_PageCount)
        Me.BitmapImage = Me.PictureBox.ImageOriginal
    End Sub

#End Region   '***********************************************************************************************

#Region "  Public Image  "       '**************************************************************************

    ' Original Bitmap - Image
    <Browsable(False)> _
    Public Property BitmapImage() As System.Drawing.Bitmap
        Get
            Return Me.m_bitmap
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            If (Not (Me.m_bitmap Is Nothing)) Then
                Me.m_bitmap = Nothing
            End If
            Me.m_bitmap = Value
            If (Not (Me.m_bitmap Is Nothing)) Then
                Me.m_bmp.SetBitmap(Me.m_bitmap)
            End If
        End Set
    End Property

    ' Processed Image 

    <Browsable(False)> _
    Public ReadOnly Property BitmapImageProcessed() As System.Drawing.Bitmap
        Get
            Return Me.m_bitmap2
        End Get
    End Property

    ''' <summary>
    ''' Blank names are ignored; otherwise the file is loaded through m_bmp with the current page,
    ''' page count and Deskew, and the result replaces m_bitmap directly.
    ''' </summary>
    <Browsable(False)> _
    Public Property BitmapImageFile() As String
        Get
            Return Me.m_bitmapfile
        End Get
        Set(ByVal Value As String)
            If Value.Trim.Length > 0 Then
                Me.m_bitmapfile = Value
                Me.m_bitmap = Me.m_bmp.SetBitmapFile(Me.m_bitmapfile, Me.m_PageNumber, Me.m_PageCount, 1, Me.m_Deskew)
            End If
        End Set
    End Property

    <Browsable(False), Description("Integrate a PictureBox control to the OCR Component. This provides crop and copy image functionality based on user mouse lasso selection."), EditorBrowsable(EditorBrowsableState.Advanced), Category("Image")> _
    Public ReadOnly Property PictureBox() As Picture
        Get
            Return Me.m_pictureBox
        End Get
    End Property

    ''' <summary>
    ''' Holds the m_BitmapType codes written during licence checks in ProcessText and
    ''' ProcessBarcode.
    ''' </summary>
    <Category("Image"), Description("Type of Bitmap Graphic Units"), DefaultValue(0), Browsable(False)> _
    Public ReadOnly Property BitmapType() As Integer
        Get
            Return Me.m_BitmapType
        End Get
    End Property
#End Region   '**********************************************************************************************

#Region "  Public Filters  "       '******************************************************************************

    <Browsable(False)> _
    Public Property ThinCharacters() As Boolean
        Get
            Return Me.m_segment.ThinCharacters
        End Get
        Set(ByVal Value As Boolean)
            Me.m_segment.ThinCharacters = Value
        End Set

    End Property

    <Browsable(False)> _
    Public Property SectionHorizontalSpace() As Double
        Get
            Return Me.m_segment.SectionHorizontalSpace
        End Get
        Set(ByVal Value As Double)
            Me.m_segment.SectionHorizontalSpace = Value

        End Set
    End Property
    <Browsable(False)> _
    Public Property SectionVerticalSpace() As Double
        Get
            Return Me.m_segment.SectionVerticalSpace
        End Get
        Set(ByVal Value As Double)
            Me.m_segment.SectionVerticalSpace = Value
        End Set
    End Property
#End Region   '*************************************************************************************************

#Region "  OCR Filters  "       '****************************************************************************

    <Category("Filters"), Description("Font Color. The forecolor of the font that is to be processed. By default black is the FontColor."), Browsable(True)> _
    Public Property FontColor() As System.Drawing.Color
        Get
            Return Me.m_fontcolor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_fontcolor = Value
            Me.m_segment.FontColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no range check, and passed straight to m_segment.
    ''' </summary>
    <Browsable(True), Category("Filters"), Description("Font Color Contrast. Along with the FontColor, Contrast will also include a range of colors that are a close match to the FontColor. Used in Grayscale and Color images. Values range from 1 to 1000. Normal values are typcially between 100 to 300. If FontColorContrast is a nonzero value, then Brightness is ignored.")> _
    Public Property FontColorContrast() As Integer
        Get
            Return Me.m_StaticColorContrast
        End Get
        Set(ByVal Value As Integer)
            Dim MaxColorContrast As Integer = Value
            Me.m_StaticColorContrast = MaxColorContrast
            Me.m_segment.ColorContrast = MaxColorContrast
        End Set
    End Property

    ''' <summary>
    ''' Clamped to 1.0 through 9.9, and one tenth of the result goes to m_BrightnessInc and
    ''' m_segment: 12 becomes 9.9 and 0.99, 0 becomes 1.0 and 0.1.
    ''' </summary>
    <Category("Filters"), Description("Brightness Filter. Values range from 1.0 to 9.9. Lower values lighten the image, Higher values darken the image prior to processing. If an image is too light use higher numbers to also include the lighter pixels. If an image is too dark, then use lower numbers to exclude extraneous pixels. If FontColorContast is set to a nonzero value, then Brightness is ignored."), Browsable(True)> _
    Public Property Brightness() As Double
        Get
            Return Me.m_g.ConvertToDouble(Me.m_StaticBrightness)
        End Get
        Set(ByVal Value As Double)
            If (Value >= 10.0) Then
                Value = Me.m_g.ConvertToDouble(9.9)
            ElseIf (Value < 1.0) Then
                Value = Me.m_g.ConvertToDouble(1.0)
            End If
            Me.m_StaticBrightness = Value
            Me.m_BrightnessInc = Me.m_g.ConvertToDouble(Value / 10)
            Me.m_segment.Brightness = Me.m_g.ConvertToDouble(Value / 10)
        End Set
    End Property

    ''' <summary>
    ''' Values of 0 or less are stored as 1.
    ''' </summary>
    <Browsable(True), DefaultValue(1.0), Description("Number of times to resize the Bitmap prior to processing. Maximum value is 5 times the origional size."), Category("Filters")> _
    Public Property ResizeBitmap() As Decimal
        Get
            Return Me.m_resize
        End Get
        Set(ByVal Value As Decimal)
            If Value <= 0 Then
                Me.m_resize = 1D
            Else
                Me.m_resize = Value
            End If

        End Set
    End Property
    ''' <summary>
    ''' Values of 0 or less are stored as 1.
    ''' </summary>
    <Category("Filters"), DefaultValue(1), Browsable(True), Description("Page Number to process, for MultiPage Images, such as a MultiPage TIFF.")> _
    Public Property PageNumber() As Integer
        Get
            Return Me.m_PageNumber
        End Get
        Set(ByVal Value As Integer)
            If Value <= 0 Then
                Me.m_PageNumber = 1
            Else
                Me.m_PageNumber = Value
            End If
        End Set
    End Property
    <Browsable(True), Category("Filters"), DefaultValue(1), Description("Page Number to process, for MultiPage Images, such as a MultiPage TIFF.")> _
    Public ReadOnly Property PageCount() As Integer
        Get
            Return Me.m_PageCount
        End Get
    End Property
    <Category("Filters"), Description("Maximum number of characters to be processed on a page"), Browsable(True)> _
    Public Property MaximumCharacters() As Integer
        Get
            Return Me.m_segment.MaximumCharacters
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumCharacters = Value
        End Set
    End Property

    <Category("Filters"), Description("Minimum pixel width of horizontal lines. Eliminates horizontal lines less than or equal to the FileHorizonal value in width."), Browsable(False)> _
    Public Property RemoveHorizontal() As Integer
        Get
            Return Me.m_segment.RemoveHorizontal
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.RemoveHorizontal = Value
        End Set
    End Property

    <Browsable(False), Category("Filters"), Description("Minimum pixel height of vertical lines. Eliminates vertical lines less than or equal to the FileVertical value in height.")> _
    Public Property RemoveVertical() As Integer
        Get
            Return Me.m_segment.RemoveVertical
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.RemoveVertical = Value
        End Set
    End Property

    <Browsable(False), Category("Filters"), Description("Minimum height of a character")> _
    Public Property MinimumSpace() As Integer
        Get
            Return Me.m_segment.MinimumSpace
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumSpace = Value
        End Set
    End Property

    <Browsable(False), Category("Filters"), Description("Minimum height of a character")> _
    Public Property EnforceSpaceRules() As Boolean
        Get
            Return Me.m_segment.EnforceSpaceRules
        End Get
        Set(ByVal Value As Boolean)
            Me.m_segment.EnforceSpaceRules = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only preset: True enables only the upper-case and numeric classes and sets fixed
    ''' brightness, line removal and size limits; False only turns EnforceSpaceRules off.
    ''' </summary>
    <Browsable(False), Category("Filters"), Description("License Plates")> _
    Public WriteOnly Property LicensePlates() As Boolean
        Set(ByVal Value As Boolean)
            Me.m_segment.EnforceSpaceRules = Value
            If Value = True Then

                Me.AnalyzeUpperCaseCharacters = True
                Me.AnalyzeNumericCharacters = True
                Me.AnalyzeLowerCaseCharacters = False
                Me.AnalyzeSpecialCharacters = False

                Me.Brightness = 6
                Me.ThinCharacters = True
                Me.EnforceSpaceRules = True
                Me.RemoveHorizontal = 8
                Me.RemoveVertical = 8
                Me.MaximumHeight = 150
                Me.MaximumWidth = 150
                Me.MinimumHeight = 40
                Me.MinimumSpace = 20
                Me.MinimumWidth = 30
                Me.MinimumSize = 20

            End If
        End Set
    End Property
#End Region '**********************************************************************************************

#Region "  Public Methods  "       '******************************************************************************

    <Browsable(False)> _
    Public ReadOnly Property Progress() As Integer
        Get
            Return Me.m_ProgressPosition
        End Get
    End Property

    ''' <summary>
    ''' Sets only this component's flag; Process_Abort also sets the flags on m_segment and
    ''' m_barcode.
    ''' </summary>
    <Browsable(False)> _
    Public Property Abort() As Boolean
        Get
            Return Me.m_abort
        End Get
        Set(ByVal Value As Boolean)
            Me.m_abort = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property ThreadError() As Boolean
        Get
            Return Me.m_threaderror
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property ThreadErrorMessage() As String
        Get
            Return Me.m_threaderrormessage
        End Get
    End Property
    <Browsable(True), Category("License"), DefaultValue(""), Description("Copyright")> _
    Public ReadOnly Property Copyright() As String
        Get
            Return (c.akf)
        End Get
    End Property

    <Browsable(True), Category("License"), DefaultValue(""), Description("Version")> _
    Public ReadOnly Property Version() As String
        Get
            Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver As String = objAssembly.GetName.Version.ToString()
            Return ver
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me._Text
    End Function

    ''' <summary>
    ''' Each read runs the licence checks in _Text, so the result can change between reads if the
    ''' registration properties change.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Text() As String
        Get
            Return _Text()

        End Get

    End Property



    <Browsable(False)> _
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.m_Count
        End Get
    End Property

    ''' <summary>
    ''' Maps result codes 1, 2 and 3 to their messages; 0 and any other value get the default
    ''' message.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property TextResultsStatusMessage() As String
        Get
            Dim m_message As String = ""
            If Me.m_resultcode = 1 Then
                m_message = c.akh

            ElseIf Me.m_resultcode = 2 Then
                m_message = c.akj
            ElseIf Me.m_resultcode = 3 Then
                m_message = c.akl

            Else
                m_message = c.akn

            End If

            Return m_message
        End Get

    End Property

    ''' <summary>
    ''' Compared with the baseline glyph count at the start of Analyze.
    ''' </summary>
    <Category(" Text"), Browsable(False), Description("Maximum characters to Analyze in a Sample Image"), DefaultValue(100)> _
    Public Property AnalyzeMaximumCharacters() As Integer
        Get
            Return Me.m_analyzeListMain
        End Get
        Set(ByVal Value As Integer)
            Me.m_analyzeListMain = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property AnalzyeResults() As String
        Get
            Return _AnalyzeResults()
        End Get
    End Property
    <Browsable(False)> _
    Public Property AnalyzeAutomatic() As Boolean
        Get
            Return Me.m_analyzeAutomatic
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeAutomatic = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property AnalzyeResultsDemo() As System.Drawing.Bitmap
        Get
            Return _AnalyzeBitmap()
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property AnalzyeResultsList() As System.Windows.Forms.ListView
        Get
            Return _AnalyzeListMain()
        End Get
    End Property

    ''' <summary>
    ''' Maps codes 1, 2 and 3 to messages; any other value gets the default message.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property AnalyzeResultsStatusMessage() As String
        Get
            Dim m_message As String = ""
            If Me.m_analyzeResultsCode = 1 Then
                m_message = c.akp
            ElseIf Me.m_analyzeResultsCode = 2 Then
                m_message = c.akr
            ElseIf Me.m_analyzeResultsCode = 3 Then
                m_message = c.akt
            Else
                m_message = c.akv

            End If
            Return m_message
        End Get
    End Property


    <Browsable(False), DefaultValue(False), Description("Return results in SingleLine or MultiLine."), Category(" Text")> _
    Public Property AnalyzeResultsMultiLine() As Boolean
        Get
            Return Me.m_analyzeResultsMultiLine
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeResultsMultiLine = Value
        End Set
    End Property


    <Browsable(False), DefaultValue(False), Description("Return detailed results of Analysis."), Category(" Text")> _
    Public Property AnalyzeResultsVerbose() As Boolean
        Get
            Return Me.m_analyzeResultsVerbose
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeResultsVerbose = Value
        End Set
    End Property

    <Category(" Text"), Browsable(False), Description("Analyze Brightness in Analysis."), DefaultValue(True)> _
    Public Property AnalyzeBrightness() As Boolean
        Get
            Return Me.m_analyzeBrightness
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeBrightness = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(True), Description("Brightness used in Analysis to determine number of characters in Sample to be analyzed"), Category(" Text")> _
    Public Property AnalyzeDefaultBrightness() As Double
        Get
            Return Me.m_analyzeDefaultBrightness
        End Get
        Set(ByVal Value As Double)
            Me.m_analyzeDefaultBrightness = Value
        End Set
    End Property

    <DefaultValue(0.5F), Description("Starting Brightness to use in Analysis iterations."), Category(" Text"), Browsable(False)> _
    Public Property AnalyzeStartingBrightness() As Double
        Get
            Return Me.m_analyzeStartingBrightness
        End Get
        Set(ByVal Value As Double)
            Me.m_analyzeStartingBrightness = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(9.0F), Description("Ending Brightness to use in Analysis iterations."), Category(" Text")> _
    Public Property AnalyzeEndingBrightness() As Double
        Get
            Return Me.m_analyzeEndingBrightness
        End Get
        Set(ByVal Value As Double)
            Me.m_analyzeEndingBrightness = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(0.5F), Description("Iterate Brightness in increments in Analysis."), Category(" Text")> _
    Public Property AnalyzeBrightnessIncrements() As Double
        Get
            Return Me.m_analyzeIncrementsBrightness
        End Get
        Set(ByVal Value As Double)
            Me.m_analyzeIncrementsBrightness = Value
        End Set
    End Property

    <Category(" Text"), Browsable(False), Description("Analyze FontColorContrast in Analysis."), DefaultValue(True)> _
    Public Property AnalyzeFontColorContrast() As Boolean
        Get
            Return Me.m_analyzeFontColorContrast
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeFontColorContrast = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(200), Description("FontColorContrast used in Analysis to determine number of characters in Sample to be analyzed"), Category(" Text")> _
    Public Property AnalyzeDefaultFontColorContrast() As Integer
        Get
            Return Me.m_analyzeDefaultFontColorContrast
        End Get
        Set(ByVal Value As Integer)
            Me.m_analyzeDefaultFontColorContrast = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(0), Description("Starting FontColorContrast to use in Analysis iterations."), Category(" Text")> _
    Public Property AnalyzeStartingFontColorContrast() As Integer
        Get
            Return Me.m_analyzeStartingFontColorContrast
        End Get
        Set(ByVal Value As Integer)
            Me.m_analyzeStartingFontColorContrast = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(300), Description("Ending FontColorContrast to use in Analysis iterations."), Category(" Text")> _
    Public Property AnalyzeEndingFontColorContrast() As Integer
        Get
            Return Me.m_analyzeEndingFontColorContrast
        End Get
        Set(ByVal Value As Integer)
            Me.m_analyzeEndingFontColorContrast = Value
        End Set
    End Property

    <Browsable(False), Category(" Text"), DefaultValue(50), Description("Iterate FontColorContrast in increments in Analysis.")> _
    Public Property AnalyzeFontColorContrastIncrements() As Integer
        Get
            Return Me.m_analyzeIncrementsFontColorContrast
        End Get
        Set(ByVal Value As Integer)
            Me.m_analyzeIncrementsFontColorContrast = Value
        End Set
    End Property

    <Browsable(False), Category(" Text"), DefaultValue(True), Description("Analyze ResizeBitmap in Analysis.")> _
    Public Property AnalyzeResizeBitmap() As Boolean
        Get
            Return Me.m_analyzeResizeBitmap
        End Get
        Set(ByVal Value As Boolean)
            Me.m_analyzeResizeBitmap = Value
        End Set
    End Property

    <Browsable(False), Category(" Text"), DefaultValue(1.0F), Description("ResizeBitmap used in Analysis to determine number of characters in Sample to be analyzed")> _
    Public Property AnalyzeDefaultResizeBitmap() As Decimal
        Get
            Return Me.m_analyzeDefaultResizeBitmap
        End Get
        Set(ByVal Value As Decimal)
            Me.m_analyzeDefaultResizeBitmap = Value
        End Set
    End Property

    <Browsable(False), Description("Starting ResizeBitmap to use in Analysis iterations."), Category(" Text"), DefaultValue(0.5F)> _
    Public Property AnalyzeStartingResizeBitmap() As Decimal
        Get
            Return Me.m_analyzeStartingResizeBitmap
        End Get
        Set(ByVal Value As Decimal)
            Me.m_analyzeStartingResizeBitmap = Value
        End Set
    End Property

    <Category(" Text"), Browsable(False), Description("Ending ResizeBitmap to use in Analysis iterations."), DefaultValue(3.0F)> _
    Public Property AnalyzeEndingResizeBitmap() As Decimal
        Get
            Return Me.m_analyzeEndingResizeBitmap
        End Get
        Set(ByVal Value As Decimal)
            Me.m_analyzeEndingResizeBitmap = Value
        End Set
    End Property

    <Description("Iterate FontColorContrast in increments in Analysis."), DefaultValue(50), Category(" Text"), Browsable(False)> _
    Public Property AnalyzeResizeBitmapIncrements() As Decimal
        Get
            Return Me.m_analyzeIncrementsResizeBitmap
        End Get
        Set(ByVal Value As Decimal)
            Me.m_analyzeIncrementsResizeBitmap = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property DemoMessage() As String
        Get
            Return _demomessage()
        End Get
    End Property

    ''' <summary>
    ''' Chooses the text or barcode message pair by OCRType. The first message of each pair is used
    ''' when verification fails and also when Register itself returned 1, since that sets Velner;
    ''' the prefix from the last licence stop is put in front.
    ''' </summary>
    Private Function _demomessage() As String
        Dim m_message As String = ""
        'Text is in the demo mode
        If Me.OCRType = BribeDor.OCRType.Text Then
            Dim m_verify As Boolean = VerifyRegistered(BribeDor.ProductTypes.Text)
            If m_verify = False OrElse (m_verify AndAlso m_autoscale.Velner) Then
                m_message = c.akx
            Else
                m_message = c.akz
            End If
        Else
            Dim m_verify As Boolean = VerifyRegistered(BribeDor.ProductTypes.Barcode)
            If m_verify = False OrElse (m_verify AndAlso m_autoscale.Velner) Then
                m_message = c.alb
            Else
                m_message = c.ald
            End If
        End If
        m_message = Me.m_ExceptionDefault & m_message
        Return m_message
    End Function

    <Browsable(False)> _
    Public ReadOnly Property DemoResults() As System.Drawing.Bitmap
        Get
            Return Me.m_BitmapDemo
        End Get
    End Property

#End Region

#Region "  Public Properties  "       '**********************************************************************************

    ''' <summary>
    ''' Only a change of value reinitializes network files; setting the same language keeps the
    ''' loaded engines.
    ''' </summary>
    <Browsable(True), Category(" Text"), Description("Language to Process")> _
    Public Property Language() As BribeDor.LanguageType
        Get
            Return Me.m_language
        End Get
        Set(ByVal Value As BribeDor.LanguageType)
            If Value <> Me.m_language Then
                Me.m_language = Value
                Me.InitializeNetworkFiles() ' Set directory search based on language
            End If
        End Set
    End Property

    <Browsable(True), DefaultValue(False), Description("Deskew image prior to processing"), Category(" Text")> _
    Public Property Deskew() As Boolean
        Get
            Return Me.m_Deskew
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Deskew = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an absolute value, so -5 becomes 5.
    ''' </summary>
    <Category(" Text"), DefaultValue(2), Browsable(False), Description("Minimum angle in degrees to start Deskewing an Image")> _
    Public Property DeskewMinimumAngle() As Integer
        Get
            Return Me.m_DeskewMinimumAngle
        End Get
        Set(ByVal Value As Integer)
            Me.m_DeskewMinimumAngle = Math.Abs(Value)
        End Set
    End Property
    <Category(" Text"), Browsable(True), Description("Process Text horizontally in Rows (Default) or vertically in Column Format."), DefaultValue(FormatType.RowFormat)> _
    Public Property OutputFormat() As FormatType
        Get
            Return Me.m_outputformat
        End Get
        Set(ByVal Value As FormatType)
            Me.m_outputformat = Value
        End Set
    End Property


    <Browsable(True), Category(" Text"), Description("Maximum number of pixels to include in processing. All characters that contain pixels greater than the FilterMaximum value will be ignored. Elimates large letters, graphics, lines, logo's, from being processed")> _
    Public Property MaximumSize() As Integer
        Get
            Return Me.m_segment.MaximumSize
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Converted into the comparison value at the start of every text run, so changes apply on the
    ''' next run.
    ''' </summary>
    <Browsable(True), Category(" Text"), Description("Each converted Character is assigned a Confidence Value, denoting accuray of conversion. Characters with confidence values less than the MinimumConfidence value will be ignored.")> _
    Public Property MinimumConfidence() As Decimal
        Get
            Return Me.m_confidencemapping
        End Get
        Set(ByVal Value As Decimal)
            Me.m_confidencemapping = Value
        End Set
    End Property

    <Category(" Text"), Description("Minimum size of a character"), Browsable(True)> _
    Public Property MinimumSize() As Integer
        Get
            Return Me.m_segment.MinimumSize
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumSize = Value
        End Set
    End Property

    <Browsable(True), Category(" Text"), Description("Maximum width of a character")> _
    Public Property MaximumWidth() As Integer
        Get
            Return Me.m_segment.MaximumWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumWidth = Value
        End Set
    End Property

    <Browsable(True), Category(" Text"), Description("Minimum width of a character")> _
    Public Property MinimumWidth() As Integer
        Get
            Return Me.m_segment.MinimumWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumWidth = Value
        End Set
    End Property

    <Category(" Text"), Description("Maximum height of a character"), Browsable(True)> _
    Public Property MaximumHeight() As Integer
        Get
            Return Me.m_segment.MaximumHeight
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MaximumHeight = Value
        End Set
    End Property

    <Browsable(True), Category(" Text"), Description("Minimum height of a character")> _
    Public Property MinimumHeight() As Integer
        Get
            Return Me.m_segment.MinimumHeight
        End Get
        Set(ByVal Value As Integer)
            Me.m_segment.MinimumHeight = Value
        End Set
    End Property


    ''' <summary>
    ''' Replaced as a whole; entries of 0 or less are skipped when exceptions are set.
    ''' </summary>
    <Browsable(False), Category(" Text"), DefaultValue(0), Description("Alternate list of Character Exceptions")> _
    Public Property AlternateExceptionList() As Integer()
        Get
            Return Me.m_AlternateExceptionList
        End Get
        Set(ByVal Value As Integer())
            Me.m_AlternateExceptionList = Value

        End Set
    End Property

    '########################################################################################################################################################
    '################################## Character Set Properties######################################################################
    '#################################################################################################################################################
    <Browsable(True), Category("CharacterSets"), DefaultValue(True), Description("Analyze Upper Case Characters.")> _
    Public Property AnalyzeUpperCaseCharacters() As Boolean
        Get
            Return Me.m_AnalyzeUpperCaseCharacters
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AnalyzeUpperCaseCharacters = Value
        End Set
    End Property

    <DefaultValue(True), Description("Analyze Lower Case Characters."), Browsable(True), Category("CharacterSets")> _
    Public Property AnalyzeLowerCaseCharacters() As Boolean
        Get
            Return Me.m_AnalyzeLowerCaseCharacters
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AnalyzeLowerCaseCharacters = Value
        End Set
    End Property
    <Category("CharacterSets"), Browsable(True), Description("Analyze Numeric Characters."), DefaultValue(True)> _
    Public Property AnalyzeNumericCharacters() As Boolean
        Get
            Return Me.m_AnalyzeNumericCharacters
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AnalyzeNumericCharacters = Value
        End Set
    End Property

    <Description("Analyze Special Characters."), DefaultValue(True), Category("CharacterSets"), Browsable(True)> _
    Public Property AnalyzeSpecialCharacters() As Boolean
        Get
            Return Me.m_AnalyzeSpecialCharacters
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AnalyzeSpecialCharacters = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty until SetFiles runs; this and the other network file properties show the paths
    ''' VerifyNetworks will load.
    ''' </summary>
    <DefaultValue(""), Description("Location of the upper case character neural network file"), Browsable(False), Category("NetworkFiles")> _
    Public ReadOnly Property UpperCaseNetworkFile() As String
        Get
            Return Me.m_UpperCaseNetwork

        End Get
    End Property

    <Browsable(False), Category("NetworkFiles"), DefaultValue(""), Description("Location of the lower case neural network file")> _
    Public ReadOnly Property LowerCaseNetworkFile() As String
        Get
            Return Me.m_LowerCaseNetwork
        End Get
    End Property

    <Browsable(False), Category("NetworkFiles"), DefaultValue(""), Description("Location of the numeric neural network file")> _
    Public ReadOnly Property NumericNetworkFile() As String
        Get
            Return Me.m_NumericNetwork
        End Get
    End Property

    <Browsable(False), Description("Location of special character neural network file"), Category("NetworkFiles"), DefaultValue("")> _
    Public ReadOnly Property SpecialNetworkFile() As String
        Get
            Return Me.m_SpecialNetwork
        End Get
    End Property

    <DefaultValue(""), Category("NetworkFiles"), Description("Location of the network neural network file for the complete characterset"), Browsable(False)> _
    Public ReadOnly Property CharacterSetNetworkFile() As String
        Get
            Return Me.m_AllNetwork
        End Get
    End Property
    ' *************************************************************************************
    ' Character Mapping File
    <Browsable(False), Category("MapFiles"), DefaultValue(""), Description("Location of the CharacterSet Map file")> _
    Public ReadOnly Property CharacterSetPathFile() As String
        Get
            Return Me.m_AllPathFile

        End Get
    End Property

    <Description("File name of the CharacterSet Map"), DefaultValue(""), Category("MapFiles"), Browsable(False)> _
    Public ReadOnly Property CharacterSetFile() As String
        Get
            Return Me.m_MapFile

        End Get
    End Property
#End Region   '*****************************************************************************************************************************

#Region "  Registration  "       '*******************************************************************************

    ''' <summary>
    ''' Trimmed and stored on m_autoscale; Register compares it, and Process_Process uses it to
    ''' force OCRType.
    ''' </summary>
    <Category("Registration"), Browsable(True), Description("Product Name"), DefaultValue("Demo")> _
    Public Property ProductName() As String
        Get
            Return Me.m_autoscale.ProductName
        End Get
        Set(ByVal Value As String)
            Me.m_autoscale.ProductName = Value.Trim
        End Set
    End Property

    <Browsable(True), Category("Registration"), DefaultValue("Demo"), Description("Registered Customer Name")> _
    Public Property CustomerName() As String
        Get
            Return Me.m_autoscale.CustomerName
        End Get
        Set(ByVal Value As String)
            Me.m_autoscale.CustomerName = Value.Trim
        End Set
    End Property

    <DefaultValue("Demo"), Category("Registration"), Description("Registered Order ID"), Browsable(True)> _
    Public Property OrderID() As String
        Get
            Return Me.m_autoscale.OrderID
        End Get
        Set(ByVal Value As String)
            Me.m_autoscale.OrderID = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Register compares this against several fixed values, and ProcessBarcode and ProcessText
    ''' clear it when a licence check fails.
    ''' </summary>
    <DefaultValue("Demo"), Description("RegistrationCodes"), Browsable(True), Category("Registration")> _
    Public Property RegistrationCodes() As String
        Get
            Return Me.m_autoscale.RegistrationCodes
        End Get
        Set(ByVal Value As String)
            Me.m_autoscale.RegistrationCodes = Value.Trim
        End Set
    End Property

    <Category("Registration"), Browsable(True), Description("ActivationKey"), DefaultValue("Demo")> _
    Public Property ActivationKey() As String
        Get
            Return Me.m_autoscale.ActivationKey
        End Get
        Set(ByVal Value As String)
            Me.m_autoscale.ActivationKey = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' When VerifyRegistered fails for m_autoscale's ProductID the value is forced to False, so
    ''' debug data for the ListView methods is only collected on a verified licence.
    ''' </summary>
    <Browsable(False), Category("Results"), Description("Integrate results to ListViews.")> _
    Public Property Statistics() As Boolean
        Get
            Return Me.m_DoStatistics
        End Get
        Set(ByVal Value As Boolean)
            If VerifyRegistered(Me.m_autoscale.ProductID) = False Then
                Me.m_DoStatistics = False
            Else
                Me.m_DoStatistics = Value
            End If
        End Set
    End Property
#End Region   '********************************************************************************************'

#Region "  Processing  "       '**************************************************************************

    <Browsable(False), DefaultValue(True), Description("Use Complete CharacterSet analysis in processing"), Category("Processing")> _
    Public Property UseCompleteCharacterSetAnalysis() As Boolean
        Get
            Return Me.m_Analysis
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Analysis = Value
        End Set
    End Property

    <DefaultValue(True), Browsable(False), Category("Processing"), Description("Use Exception List in processing")> _
    Public Property UseExceptionAnalysis() As Boolean
        Get
            Return Me.m_ExceptionAnalysis
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ExceptionAnalysis = Value
        End Set
    End Property

    <Category("Processing"), Browsable(False), Description("Use Attribute Analysis in processing"), DefaultValue(True)> _
    Public Property UseAttributeAnalysis() As Boolean
        Get
            Return Me.m_attributeanalysis
        End Get
        Set(ByVal Value As Boolean)
            Me.m_attributeanalysis = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(True), Description("Use Zones in processing"), Category("Processing")> _
    Public Property UseZoneAnalysis() As Boolean
        Get
            Return Me.m_ZoneAnalysis
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ZoneAnalysis = Value
        End Set
    End Property

    <Category("Processing"), Browsable(False), Description("Use Statistical Analysis in processing"), DefaultValue(True)> _
    Public Property UseStatisticalAnalysis() As Boolean
        Get
            Return Me.m_StatisticalAnalysis
        End Get
        Set(ByVal Value As Boolean)
            Me.m_StatisticalAnalysis = Value
        End Set
    End Property
#End Region

#End Region

End Class
