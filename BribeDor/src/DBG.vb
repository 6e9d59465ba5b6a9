' Fills Windows Forms ListView controls with diagnostic views of OCR and barcode results. A caller
' first prepares a control with InitializeListView or InitializeListViewMapping, which clear its
' items and columns. It then adds a column set with one of the header methods and calls the
' matching loader, whose cell order must line up with those headers. The loaders walk the page
' held by the Segment given to the constructor, from sections to rows to words to elements, or its
' bar list, and ask the AutoScaleImage whether recognised values are available before showing
' them. Instances built with the one-argument constructor hold neither object, so only the
' initialize and header methods work on them.
#Region "Option statements"
Option Strict Off
Option Explicit On
#End Region

Imports BribeDor.Errors

Imports System.Drawing
Imports System.Windows.Forms

Public NotInheritable Class DBG
#Region "Segments"
    ''' <summary>
    ''' Only SEQ and BarcodeType have explicit values; the rest count on from 1, so Result is 2,
    ''' CheckSum is 3 and Width is 8.
    ''' </summary>
    Public Enum HEADER As Integer
        SEQ = 0
        BarcodeType = 1
        Result
        CheckSum
        O
        X1
        Y1
        Height
        Width
    End Enum

    ''' <summary>
    ''' Numbered 0 for ID through 13 for Hash. LoadBarListView2 uses the member names from ToString
    ''' as DataView column names, so renaming a member changes which column is read. Height comes
    ''' before Width here, but the loader adds Width first to match SetListViewHeadersBar2.
    ''' </summary>
    Public Enum HEADER2 As Integer
        ID = 0
        BarcodeID
        SEQ
        O
        Row
        Col
        Height
        Width
        Prefix
        X1
        Y1
        X2
        Y2
        Hash
    End Enum
    ''' <summary>
    ''' Source of the page hierarchy (PG.SectionList) and of BarList for every loader. Only the
    ''' three-argument constructor sets it; otherwise it stays Nothing.
    ''' </summary>
    Private oSegments As Segment
    ''' <summary>
    ''' Its Verify method gates recognised values: Verify(0) for OCR text and characters, Verify(1)
    ''' for barcode values.
    ''' </summary>
    Private oAutoScaleImage As AutoScaleImage

    ''' <summary>
    ''' Accepts pZ only when it equals today's day times month, computed from the local clock; on
    ''' the 7th of March that is 7 * 3 = 21.
    ''' </summary>
    Public Sub New(ByVal pZ As Integer)
        Try
            If (pZ <> Date.Now.Day * Date.Now.Month) Then
                Throw New OCR_RegistrationException(RES.ERR_COM_REQUIRED)
            End If
        Catch ex As OCR_RegistrationException
            ' The catch replaces the exception thrown just above, so a mismatch reaches the caller
            ' with RES.ERR_COM_INVALID rather than RES.ERR_COM_REQUIRED.
            Throw New OCR_RegistrationException(RES.ERR_COM_INVALID)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same day-times-month check as the one-argument constructor. Only when the check
    ''' passes are both fields assigned, enabling the loader methods.
    ''' </summary>
    Public Sub New(ByRef pAS As AutoScaleImage, ByRef pSG As Segment, ByVal pZ As Integer)
        Try
            oAutoScaleImage = pAS
            If (pZ <> Date.Now.Day * Date.Now.Month) Then
                Throw New OCR_RegistrationException(RES.ERR_IMG_REQUIRED)
            End If
            oAutoScaleImage = pAS
            oSegments = pSG
        Catch ex As OCR_RegistrationException
            ' Any mismatch surfaces here with RES.ERR_SG_REQUIRED, replacing the
            ' RES.ERR_IMG_REQUIRED thrown inside the Try.
            Throw New OCR_RegistrationException(RES.ERR_SG_REQUIRED)
        End Try
    End Sub

    ''' <summary>
    ''' Details view is what makes the columns added later visible. Clearing both items and columns
    ''' lets a header method rebuild the column set from scratch on every call.
    ''' </summary>
    Public Sub InitializeListView(ByVal pListView As System.Windows.Forms.ListView)
        Dim AS_Font As New System.Drawing.Font(RES.FONT_LUCIDA_CONSOLE, 8)

        pListView.View = System.Windows.Forms.View.Details
        pListView.Font = AS_Font
        pListView.GridLines = True
        pListView.FullRowSelect = True
        pListView.BorderStyle = BorderStyle.FixedSingle
        pListView.LabelWrap = False
        pListView.MultiSelect = False
        pListView.Scrollable = True
        pListView.Items.Clear()
        pListView.Columns.Clear()
    End Sub
    ''' <summary>
    ''' Same setup as InitializeListView plus a checkbox on every row; SetListViewHeadersMapping
    ''' supplies its columns.
    ''' </summary>
    Public Sub InitializeListViewMapping(ByVal pListView As System.Windows.Forms.ListView)
        Dim AS_Font As New System.Drawing.Font(RES.FONT_LUCIDA_CONSOLE, 8)

        pListView.View = System.Windows.Forms.View.Details
        pListView.Font = AS_Font
        pListView.GridLines = True
        pListView.FullRowSelect = True
        pListView.BorderStyle = BorderStyle.FixedSingle
        pListView.LabelWrap = False
        pListView.MultiSelect = False
        pListView.Scrollable = True
        pListView.CheckBoxes = True
        pListView.Items.Clear()
        pListView.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Any pAlignment other than RES.ALIGNMENT_LEFT, including an unknown string, gives right
    ''' alignment. Columns are appended, so call order fixes column order.
    ''' </summary>
    Public Sub CreateListViewColumnHeader(ByVal pListView As System.Windows.Forms.ListView, _
      ByVal pText As String, _
      ByVal pAlignment As String, _
      ByVal pSize As Integer)
        Dim AS_ColumnHeader As New ColumnHeader
        AS_ColumnHeader.Text = pText
        If (pAlignment = RES.ALIGNMENT_LEFT) Then
            AS_ColumnHeader.TextAlign = HorizontalAlignment.Left
        Else
            AS_ColumnHeader.TextAlign = HorizontalAlignment.Right
        End If
        AS_ColumnHeader.Width = pSize
        pListView.Columns.Add(AS_ColumnHeader)
    End Sub
    ''' <summary>
    ''' Builds 24 columns matching, cell for cell, the item text plus 23 subitems written by
    ''' SetListViewDataOCRResults2. The first nine are narrow indices and characters, then two
    ''' groups of four wide score columns split by a 20-wide spacer under the "*" cell, then bounds
    ''' and size.
    ''' </summary>
    Public Sub SetListViewHeaderOCRResults(ByVal pListView As System.Windows.Forms.ListView)
        Dim AS_MaxSize As Integer = 130
        CreateListViewColumnHeader(pListView, "ID", RES.ALIGNMENT_RIGHT, 30)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "R", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "C", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "*A", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "U", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "L", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "N", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, 30)

        CreateListViewColumnHeader(pListView, "U", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "L", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "N", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, " ", RES.ALIGNMENT_LEFT, 20)

        CreateListViewColumnHeader(pListView, "U", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "L", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "N", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, AS_MaxSize)

        CreateListViewColumnHeader(pListView, "X", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "Y", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "X2", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "Y2", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, RES.WIDTH, RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, RES.HEIGHT, RES.ALIGNMENT_LEFT, 50)
        With pListView.Columns(4)
        End With
    End Sub

    ''' <summary>
    ''' Builds 13 columns matching LoadOCRListView3. The ID column has width 0, so each element's
    ''' HashTableIndex is kept as the item text but not shown.
    ''' </summary>
    Public Sub SetListViewHeaderOCRResults2(ByVal pListView As System.Windows.Forms.ListView)
        Dim AS_MaxSize As Integer = 130
        CreateListViewColumnHeader(pListView, "ID", RES.ALIGNMENT_LEFT, 0)
        CreateListViewColumnHeader(pListView, "#", RES.ALIGNMENT_LEFT, 40)
        CreateListViewColumnHeader(pListView, "A", RES.ALIGNMENT_LEFT, 25)
        CreateListViewColumnHeader(pListView, " ", RES.ALIGNMENT_LEFT, 10)
        CreateListViewColumnHeader(pListView, "U", RES.ALIGNMENT_LEFT, 25)
        CreateListViewColumnHeader(pListView, "L", RES.ALIGNMENT_LEFT, 25)
        CreateListViewColumnHeader(pListView, "N", RES.ALIGNMENT_LEFT, 25)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, 25)
        CreateListViewColumnHeader(pListView, " ", RES.ALIGNMENT_LEFT, 10)

        CreateListViewColumnHeader(pListView, "U", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "L", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "N", RES.ALIGNMENT_LEFT, AS_MaxSize)
        CreateListViewColumnHeader(pListView, "S", RES.ALIGNMENT_LEFT, AS_MaxSize)
    End Sub
    ''' <summary>
    ''' Eight columns for SetListViewDataOCRZones; section rows fill only the first seven because
    ''' sections carry no value cell.
    ''' </summary>
    Public Sub SetListViewHeaderOCRZones(ByVal pListView As System.Windows.Forms.ListView)
        CreateListViewColumnHeader(pListView, "No.", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "X1", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "Y1", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "X2", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, "Y2", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, RES.WIDTH, RES.ALIGNMENT_LEFT, 75)
        CreateListViewColumnHeader(pListView, RES.HEIGHT, RES.ALIGNMENT_LEFT, 75)
        CreateListViewColumnHeader(pListView, "Value", RES.ALIGNMENT_LEFT, 500)
    End Sub
    ''' <summary>
    ''' Ignored elements are left out unless the three-argument overload asks for them.
    ''' </summary>
    Public Sub SetListViewDataOCRZones(ByVal pList As System.Windows.Forms.ListView, ByVal pZoneType As ZoneType)
        SetListViewDataOCRZones2(pList, pZoneType, False)
    End Sub
    Public Sub SetListViewDataOCRZones(ByVal pList As System.Windows.Forms.ListView, ByVal pZoneType As ZoneType, ByVal pIncludeIgnored As Boolean)
        SetListViewDataOCRZones2(pList, pZoneType, pIncludeIgnored)
    End Sub
    ''' <summary>
    ''' Walks section, row, word and element in nesting order but adds rows only for the level
    ''' chosen by p_ZoneType. Each level has its own counter (J, K, L, M), so numbering starts at 0
    ''' and runs on across parents: with two rows of three words each, the words are numbered 0 to
    ''' 5.
    ''' </summary>
    Private Sub SetListViewDataOCRZones2(ByVal p_List As System.Windows.Forms.ListView, _
       ByVal p_ZoneType As ZoneType, _
       ByVal pIncludeIgnored As Boolean)
        Try
            Dim itmX As ListViewItem
            Dim J, K, L, M As Integer
            J = 0
            K = 0
            L = 0
            M = 0
            ' Read once before the walk. When false, the value column gets a placeholder message
            ' instead of recognised text.
            Dim m_Verified As Boolean = oAutoScaleImage.Verify(0)
            ' Sorts the shared section list in place, so later loaders that do not sort, such as
            ' SetListViewDataOCRResults2, see this order.
            oSegments.PG.SectionList.Sort()
            Dim m_Section As Page.Section
            For Each m_Section In oSegments.PG.SectionList
                If (p_ZoneType = ZoneType.Section) Then
                    itmX = New ListViewItem(J.ToString)
                    itmX.SubItems.Add(m_Section.X0.ToString)
                    itmX.SubItems.Add(m_Section.Y0.ToString)
                    itmX.SubItems.Add(m_Section.X1.ToString)
                    itmX.SubItems.Add(m_Section.Y1.ToString)
                    itmX.SubItems.Add(m_Section.Width.ToString)
                    itmX.SubItems.Add(m_Section.Height.ToString)
                    p_List.Items.Add(itmX)
                    J += 1
                End If
                m_Section.RowList.Sort()
                ' The list is sorted twice in place; the final order is the one from the
                ' SectionRowSort comparer.
                m_Section.RowList.Sort(New Page.SectionRowSort(Page.SECTION_ROW_SORT.BY_COL_X0_Y0_X1_Y1))
                Dim m_Row As Page.SectionRow
                For Each m_Row In m_Section.RowList
                    If (p_ZoneType = ZoneType.Row) Then
                        itmX = New ListViewItem(K.ToString)
                        itmX.SubItems.Add(m_Row.X0.ToString)
                        itmX.SubItems.Add(m_Row.Y0.ToString)
                        itmX.SubItems.Add(m_Row.X1.ToString)
                        itmX.SubItems.Add(m_Row.Y1.ToString)
                        itmX.SubItems.Add(m_Row.Width.ToString)
                        itmX.SubItems.Add(m_Row.Height.ToString)
                        If (m_Verified) Then
                            itmX.SubItems.Add(m_Row.RowValue)
                        Else
                            itmX.SubItems.Add(RES.ERR_OCR_NOT_LOADED)
                        End If
                        p_List.Items.Add(itmX)
                        K += 1
                    End If

                    Dim m_Word As Page.Word
                    For Each m_Word In m_Row.WordList
                        If (p_ZoneType = ZoneType.Word) Then
                            itmX = New ListViewItem(L.ToString)
                            itmX.SubItems.Add(m_Word.X0.ToString)
                            itmX.SubItems.Add(m_Word.Y0.ToString)
                            itmX.SubItems.Add(m_Word.X1.ToString)
                            itmX.SubItems.Add(m_Word.Y1.ToString)
                            itmX.SubItems.Add(m_Word.Width.ToString)
                            itmX.SubItems.Add(m_Word.Height.ToString)
                            If (m_Verified) Then
                                itmX.SubItems.Add(m_Word.WordValue)
                            Else
                                itmX.SubItems.Add(RES.ERR_OCR_NOT_LOAD_TEXT)
                            End If
                            p_List.Items.Add(itmX)
                            L += 1
                        End If
                        Dim m_Col As Page.ElementX
                        For Each m_Col In m_Word.ElementList
                            ' The ignore filter applies only to elements; ignored elements are
                            ' still walked past at the word and row levels, whose rows are listed
                            ' regardless.
                            If (pIncludeIgnored) OrElse (Not m_Col.Ignore) Then
                                If (p_ZoneType = ZoneType.Column) Then
                                    itmX = New ListViewItem(M.ToString)
                                    itmX.SubItems.Add(m_Col.X0.ToString)
                                    itmX.SubItems.Add(m_Col.Y0.ToString)
                                    itmX.SubItems.Add(m_Col.X1.ToString)
                                    itmX.SubItems.Add(m_Col.Y1.ToString)
                                    itmX.SubItems.Add(m_Col.Width.ToString)
                                    itmX.SubItems.Add(m_Col.Height.ToString)
                                    If (m_Verified) Then
                                        ' The numeric code is shown as its character.
                                        itmX.SubItems.Add(Convert.ToChar(m_Col.CodeValue).ToString)
                                    Else
                                        itmX.SubItems.Add(RES.ERR_OCR_NOT_LOAD_CHAR)
                                    End If
                                    p_List.Items.Add(itmX)
                                    M += 1
                                End If
                            End If
                        Next m_Col
                    Next m_Word
                Next m_Row
            Next m_Section

        Catch ex As Exception
            ' Any failure inside the walk, including one from Convert.ToChar, reaches the caller
            ' as an OCR_Exception whose message starts with RES.ERR_LOAD_LV.
            Throw New OCR_Exception(RES.ERR_LOAD_LV + ex.Message)
        End Try
    End Sub

    Public Sub SetListViewDataOCRResults(ByVal pList As System.Windows.Forms.ListView)
        SetListViewDataOCRResults2(pList, False)
    End Sub
    Public Sub SetListViewDataOCRResults(ByVal pList As System.Windows.Forms.ListView, ByVal pIncludeIgnored As Boolean)
        SetListViewDataOCRResults2(pList, pIncludeIgnored)
    End Sub
    ''' <summary>
    ''' Adds nothing when Verify(0) is false. It does not sort, so rows appear in whatever order the
    ''' section list currently has.
    ''' </summary>
    Public Sub SetListViewDataOCRResults2(ByVal pList As System.Windows.Forms.ListView, ByVal pIncludeIgnored As Boolean)

        Try
            Dim _SEG As Page.Section
            Dim _ROW As Page.SectionRow
            Dim _WRD As Page.Word
            Dim itmX As ListViewItem
            ' True until the first element row is written, which suppresses separator rows before
            ' any data. Nothing sets it back to True, so after the first element every later
            ' section, row and word start gets a separator, even one with no elements.
            Dim _OK As Boolean = True

            If Not oAutoScaleImage.Verify(0) Then Exit Sub
            For Each _SEG In oSegments.PG.SectionList
                If Not (_OK) Then
                    ' Separator rows have empty item text and put a single letter in the second
                    ' cell, under the "S" header.
                    itmX = New ListViewItem("")
                    itmX.SubItems.Add("S")
                    pList.Items.Add(itmX)
                End If
                For Each _ROW In _SEG.RowList
                    If Not (_OK) Then
                        itmX = New ListViewItem("")
                        itmX.SubItems.Add("R")
                        pList.Items.Add(itmX)
                    End If
                    For Each _WRD In _ROW.WordList
                        If Not (_OK) Then
                            itmX = New ListViewItem("")
                            itmX.SubItems.Add("W")
                            pList.Items.Add(itmX)
                        End If
                        Dim _COL As Page.ElementX
                        For Each _COL In _WRD.ElementList
                            ' Ignored elements skipped here add no row and leave the separator
                            ' flag unchanged.
                            If (pIncludeIgnored) OrElse (Not _COL.Ignore) Then
                                ' The same element values appear twice: the second-pass scores
                                ' (Result2) fill the four columns before "*" and the first-pass
                                ' scores fill the four after it, each with 12 decimal places.
                                _OK = False
                                itmX = New ListViewItem(_COL.HashTableIndex.ToString)
                                itmX.SubItems.Add(_COL.SectionNumber.ToString)
                                itmX.SubItems.Add(_COL.RowNumber.ToString)
                                itmX.SubItems.Add(_COL.ColumnNumber.ToString)
                                itmX.SubItems.Add(Convert.ToChar(_COL.CodeValue).ToString)
                                itmX.SubItems.Add(Convert.ToChar(_COL.UpperCodeValue).ToString)
                                itmX.SubItems.Add(Convert.ToChar(_COL.LowerCodeValue).ToString)
                                itmX.SubItems.Add(Convert.ToChar(_COL.NumericCodeValue).ToString)
                                itmX.SubItems.Add(Convert.ToChar(_COL.SpecialCodeValue).ToString)
                                itmX.SubItems.Add(_COL.UpperCodeResult2.ToString("F12"))
                                itmX.SubItems.Add(_COL.LowerCodeResult2.ToString("F12"))
                                itmX.SubItems.Add(_COL.NumericCodeResult2.ToString("F12"))
                                itmX.SubItems.Add(_COL.SpecialCodeResult2.ToString("F12"))
                                itmX.SubItems.Add("*")
                                itmX.SubItems.Add(_COL.UpperCodeResult.ToString("F12"))
                                itmX.SubItems.Add(_COL.LowerCodeResult.ToString("F12"))
                                itmX.SubItems.Add(_COL.NumericCodeResult.ToString("F12"))
                                itmX.SubItems.Add(_COL.SpecialCodeResult.ToString("F12"))
                                itmX.SubItems.Add(_COL.X0.ToString)
                                itmX.SubItems.Add(_COL.Y0.ToString)
                                itmX.SubItems.Add(_COL.X1.ToString)
                                itmX.SubItems.Add(_COL.Y1.ToString)
                                itmX.SubItems.Add(_COL.Width.ToString)
                                itmX.SubItems.Add(_COL.Height.ToString)
                                pList.Items.Add(itmX)
                            End If
                        Next _COL
                    Next _WRD
                Next _ROW
            Next _SEG
        Catch ex As Exception
            ' Wraps any failure in an OCR_Exception prefixed with RES.ERR_LOADLV.
            Throw New OCR_Exception(RES.ERR_LOADLV + ex.Message)
        End Try
    End Sub

#End Region
#Region "OCR list view"
    ''' <summary>
    ''' Same walk and separator rule as SetListViewDataOCRResults2, but every element is listed
    ''' regardless of Ignore, and the layout follows SetListViewHeaderOCRResults2.
    ''' </summary>
    Public Sub LoadOCRListView3(ByVal pList As System.Windows.Forms.ListView)
        Try
            Dim _SEG As Page.Section
            Dim _ROW As Page.SectionRow
            Dim _WRD As Page.Word
            ' Running 1-based position across the whole page, not reset per word or row: the third
            ' element overall shows 3.
            Dim _WCOL As Integer = 1
            Dim itmX As ListViewItem
            Dim _OK As Boolean = True
            Dim Loaded As Boolean = oAutoScaleImage.Verify(0)
            If Not (Loaded) Then Exit Sub

            For Each _SEG In oSegments.PG.SectionList
                If Not (_OK) Then
                    itmX = New ListViewItem("")
                    ' Here the separator letter lands under the "#" column.
                    itmX.SubItems.Add("S")
                    pList.Items.Add(itmX)
                End If
                For Each _ROW In _SEG.RowList
                    If Not (_OK) Then
                        itmX = New ListViewItem("")
                        itmX.SubItems.Add("R")
                        pList.Items.Add(itmX)
                    End If
                    For Each _WRD In _ROW.WordList
                        If Not (_OK) Then
                            itmX = New ListViewItem("")
                            itmX.SubItems.Add("W")
                            pList.Items.Add(itmX)
                        End If
                        Dim _COL As Page.ElementX
                        For Each _COL In _WRD.ElementList
                            _OK = False
                            itmX = New ListViewItem(_COL.HashTableIndex.ToString)
                            itmX.SubItems.Add(_WCOL.ToString)
                            itmX.SubItems.Add(Convert.ToChar(_COL.CodeValue).ToString)
                            itmX.SubItems.Add(" ")
                            itmX.SubItems.Add(Convert.ToChar(_COL.UpperCodeValue).ToString)
                            itmX.SubItems.Add(Convert.ToChar(_COL.LowerCodeValue).ToString)
                            itmX.SubItems.Add(Convert.ToChar(_COL.NumericCodeValue).ToString)
                            itmX.SubItems.Add(Convert.ToChar(_COL.SpecialCodeValue).ToString)
                            itmX.SubItems.Add(" ")
                            itmX.SubItems.Add(_COL.UpperCodeResult.ToString("F12"))
                            itmX.SubItems.Add(_COL.LowerCodeResult.ToString("F12"))
                            itmX.SubItems.Add(_COL.NumericCodeResult.ToString("F12"))
                            itmX.SubItems.Add(_COL.SpecialCodeResult.ToString("F12"))
                            pList.Items.Add(itmX)
                            _WCOL = _WCOL + 1
                        Next _COL
                    Next _WRD
                Next _ROW
            Next _SEG
        Catch ex As Exception
            ' Wraps any failure in an OCR_Exception prefixed with RES.ERROR_OCR.
            Throw New OCR_Exception(RES.ERROR_OCR + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Eleven columns in the order LoadBarListView writes them.
    ''' </summary>
    Public Sub SetListViewHeadersBar(ByVal pListView As System.Windows.Forms.ListView)
        CreateListViewColumnHeader(pListView, "ID", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, RES.BARCODETYPE, RES.ALIGNMENT_LEFT, 110)
        CreateListViewColumnHeader(pListView, RES.VALUE, RES.ALIGNMENT_LEFT, 130)
        CreateListViewColumnHeader(pListView, RES.CHECKSUM, RES.ALIGNMENT_LEFT, 75)
        CreateListViewColumnHeader(pListView, RES.O, RES.ALIGNMENT_LEFT, 70) 'ORIENTATION
        CreateListViewColumnHeader(pListView, "X", RES.ALIGNMENT_RIGHT, 60)
        CreateListViewColumnHeader(pListView, "Y", RES.ALIGNMENT_RIGHT, 60)
        CreateListViewColumnHeader(pListView, RES.WIDTH, RES.ALIGNMENT_LEFT, 65)
        CreateListViewColumnHeader(pListView, RES.HEIGHT, RES.ALIGNMENT_LEFT, 60)
        CreateListViewColumnHeader(pListView, RES.STATUSCODE, RES.ALIGNMENT_LEFT, 80)
        CreateListViewColumnHeader(pListView, RES.STATUSMESSAGE, RES.ALIGNMENT_LEFT, 600)

    End Sub
    ''' <summary>
    ''' Fourteen columns, one per HEADER2 member, in the order LoadBarListView2 writes them.
    ''' </summary>
    Public Sub SetListViewHeadersBar2(ByVal pListView As System.Windows.Forms.ListView)
        CreateListViewColumnHeader(pListView, "ID", RES.ALIGNMENT_LEFT, 30)
        CreateListViewColumnHeader(pListView, RES.SQ, RES.ALIGNMENT_LEFT, 40)
        CreateListViewColumnHeader(pListView, "SEQ", RES.ALIGNMENT_LEFT, 40)
        CreateListViewColumnHeader(pListView, "O", RES.ALIGNMENT_LEFT, 40) 'ORIENTATION
        CreateListViewColumnHeader(pListView, "Row", RES.ALIGNMENT_RIGHT, 40)
        CreateListViewColumnHeader(pListView, "Col", RES.ALIGNMENT_RIGHT, 40)
        CreateListViewColumnHeader(pListView, RES.WIDTH, RES.ALIGNMENT_LEFT, 60)
        CreateListViewColumnHeader(pListView, RES.HEIGHT, RES.ALIGNMENT_LEFT, 60)
        CreateListViewColumnHeader(pListView, RES.PREFIX, RES.ALIGNMENT_LEFT, 60)
        CreateListViewColumnHeader(pListView, "X1", RES.ALIGNMENT_RIGHT, 50)
        CreateListViewColumnHeader(pListView, "Y1", RES.ALIGNMENT_RIGHT, 50)
        CreateListViewColumnHeader(pListView, "X2", RES.ALIGNMENT_RIGHT, 50)
        CreateListViewColumnHeader(pListView, "Y2", RES.ALIGNMENT_RIGHT, 50)
        CreateListViewColumnHeader(pListView, RES.HASH, RES.ALIGNMENT_LEFT, 60)

    End Sub
    ''' <summary>
    ''' Lists every bar that is not marked Deleted, in list order. There is no Try, so exceptions
    ''' reach the caller unwrapped.
    ''' </summary>
    Public Sub LoadBarListView(ByVal pList As System.Windows.Forms.ListView)
        Dim J As Integer
        Dim itmX As ListViewItem
        Dim _BC_TYPE As RowStatisticBar
        Dim _ORIENTATION As String
        Dim ID As Integer
        Dim _hash As Integer = 0
        For J = 0 To oSegments.BarList.Count - 1
            _BC_TYPE = oSegments.BarList.Item(J)
            _ORIENTATION = "0"
            If Not (_BC_TYPE.Deleted) Then
                ' IDs advance only for bars that are listed, so they stay contiguous: for entries
                ' [kept, deleted, kept] the IDs are 0 and 1.
                ID = _hash
                _hash = _hash + 1
                itmX = New ListViewItem(ID.ToString)
                itmX.SubItems.Add(_BC_TYPE.BarcodeType.ToString)
                ' Checked for each bar; when false, a placeholder replaces the barcode value, but
                ' the checksum and geometry are still shown.
                If Not oAutoScaleImage.Verify(1) Then
                    itmX.SubItems.Add(RES.ERROR_OCR_NOT_LOAD_BAR)
                Else
                    itmX.SubItems.Add(_BC_TYPE.BarcodeValue)
                End If
                itmX.SubItems.Add(_BC_TYPE.CheckSumValue)
                _ORIENTATION = _BC_TYPE.Orientation.ToString
                ' An orientation whose text is "1" is shown as "90"; any other text is shown as it
                ' stands.
                If (_ORIENTATION.Trim = "1") Then _ORIENTATION = "90"
                itmX.SubItems.Add(_ORIENTATION) 'ORIENTATION
                itmX.SubItems.Add(_BC_TYPE.X1.ToString)
                ' For Orientation.Zero, Y and height come from the mask bounds Y1_Mask and
                ' Y2_Mask; otherwise from Y1 and Y2. Width uses X1 and X2 in both cases.
                If (_BC_TYPE.Orientation = Segment.Orientation.Zero) Then
                    itmX.SubItems.Add(_BC_TYPE.Y1_Mask.ToString) 'Y
                    ' Bounds are inclusive: X1 = 5 and X2 = 54 give a width of 50.
                    itmX.SubItems.Add((_BC_TYPE.X2 - _BC_TYPE.X1 + 1).ToString) 'WIDTH
                    itmX.SubItems.Add((_BC_TYPE.Y2_Mask - _BC_TYPE.Y1_Mask + 1).ToString) 'HEIGHT
                Else
                    itmX.SubItems.Add(_BC_TYPE.Y1.ToString) 'Y
                    itmX.SubItems.Add((_BC_TYPE.X2 - _BC_TYPE.X1 + 1).ToString) 'WIDTH
                    itmX.SubItems.Add((_BC_TYPE.Y2 - _BC_TYPE.Y1 + 1).ToString) 'HEIGHT
                End If

                itmX.SubItems.Add(_BC_TYPE.StatusCode.ToString)
                itmX.SubItems.Add(_BC_TYPE.StatusMessage)
                pList.Items.Add(itmX)

            End If
        Next J
    End Sub

    ''' <summary>
    ''' Adds one item per row visible in pDataView, in the view's current sort and filter order.
    ''' </summary>
    Public Sub LoadBarListView2(ByVal pList As System.Windows.Forms.ListView, _
     ByVal pDataView As DataView)
        Dim ID As Integer = 0
        For Each _DataRowView As DataRowView In pDataView
            ' A DBNull ID makes Convert.ToInt32 throw, while Convert.ToString turns a DBNull in
            ' the other columns into an empty cell.
            ID = Convert.ToInt32(_DataRowView(HEADER2.ID.ToString))
            Dim itmX As New ListViewItem(ID.ToString)
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.BarcodeID.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.SEQ.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.O.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Row.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Col.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Width.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Height.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Prefix.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.X1.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Y1.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.X2.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Y2.ToString)))
            itmX.SubItems.Add(Convert.ToString(_DataRowView(HEADER2.Hash.ToString)))
            pList.Items.Add(itmX)
        Next
    End Sub
#End Region
#Region "MAPPING"
    ''' <summary>
    ''' Five columns for the checkbox list prepared by InitializeListViewMapping.
    ''' </summary>
    Public Sub SetListViewHeadersMapping(ByVal pListView As System.Windows.Forms.ListView)
        CreateListViewColumnHeader(pListView, RES.ASCII_DECIMAL, RES.ALIGNMENT_LEFT, 70)
        CreateListViewColumnHeader(pListView, RES.ASCII_HEXADECIMAL, RES.ALIGNMENT_LEFT, 70)
        CreateListViewColumnHeader(pListView, "HEX", RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, RES.BIT_PATERN, RES.ALIGNMENT_LEFT, 50)
        CreateListViewColumnHeader(pListView, RES.ASCII_CHARACTER, RES.ALIGNMENT_LEFT, 500)
    End Sub
#End Region
End Class
