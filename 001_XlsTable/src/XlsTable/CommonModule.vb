' Shared state and helpers for an Office add-in that exchanges data with a helper dialog found by
' its caption. QueryResult sends a message number to that dialog together with the handles of text
' boxes on m_Frm_Msg, and callers then read the answer from those controls, as SetInstallRegPath
' does. Formula strings such as Area(...) are checked by IsRightFunction and then split into
' fields by the *FormulaParse functions through ExploreStringByFlag. The Trans* structures are
' filled by the Init* routines and can be marshaled byte for byte into a view opened by
' MapViewOfFile, through CopyStructToMem. Registry and file-mapping calls keep their Win32
' signatures, and their handle numbers come from one shared counter, RegLastHandle.
Imports Microsoft.Office.Core

Namespace XlsTable

Module CommonModule

#Region "Constants"
    ''' <summary>
    ''' Win32's base for private window messages.
    ''' </summary>
    Public Const WM_USER As Integer = &H400

    ''' <summary>
    ''' Message numbers passed to QueryResult. WM_FINISH goes out with the caller's Id as wParam;
    ''' the others go out with text-box handles. They are Decimal, so they are narrowed to Integer
    ''' at the call.
    ''' </summary>
    Public Const WM_QUERYLIST As Decimal = 1224
    Public Const WM_QUERYVALUE As Decimal = 1225
    Public Const WM_FINISH As Decimal = 1226
    Public Const WM_STARTUPFINISH As Decimal = 1228
    Public Const WM_UPDATEEND As Decimal = 1229
    Public Const WM_USEFONTS As Decimal = 1232
    Public Const WM_QUERYMEMSIZE As Decimal = 1231
    Public Const WM_QUERYPATH As Decimal = 1230

    Public Const WAIT_OBJECT_0 As Integer = 0
    Public Const WAIT_TIMEOUT As Integer = 258

    Public Const Xls2CADMsgDlg = "{8f16750d-97df-4e1e-b002-1c4fce0bcebe}" 'Caption of the message dialog
    Public Const INFOFILE As String = "{64A39BD7-3978-4194-AAC8-BFFD6C4FD2B7}.dat"
    Public Const BLOCKFLAG As String = "{1C506BA6-F541-4f55-A3F0-574444869B9D}"
    Public Const AREAFLAG As String = "{B74F1CD2-113E-4a64-BE6C-DEE62E7976C7}"
    Public Const LENGTHFLAG As String = "{C80B803C-72A5-4dde-810E-288A1CF263E5}"
    Public Const LAYERFLAG As String = "{A80FB26E-49DB-488d-BD93-01B4E8B0656A}"
    Public Const TRANSMESSAGE As String = "{40818618-BF95-483b-9919-1B2B5467EA4E}" 'Define a system message

    Public hExec As Integer
    Public hDone As Integer
    Public nChartNum As Short

    ''' <summary>
    ''' One block name with its tag strings; BlkTagArray holds these records.
    ''' </summary>
    Public Structure BlockTagInfo    'The struct to storage block tag
        Dim BlockName As String
        Dim TagArray() As String
    End Structure

    Public BlkTagArray() As BlockTagInfo
    Public LayerArray() As String
    Public AreaEntsArray() As String
    Public LengthEntsArray() As String

    ''' <summary>
    ''' Fixed-size fields give the structure a set marshaled size. When marshaled, a string longer
    ''' than its SizeConst slot is cut to fit.
    ''' </summary>
    Public Structure HeaderInfo
        <VBFixedString(512), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=512)> Public path As String
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Public sheet As String
        <VBFixedString(80), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public selectAddr As String
        Dim lrows As Integer
        Dim lcols As Integer
        Dim bselected As Boolean
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=2)> Public reserved As String
        Dim lShapesHasText As Integer
        Dim lShapes As Integer
        Dim lCells As Integer
    End Structure

    Public Const BLOCKLIST As Short = 0
    Public Const LAYERLIST As Short = 1

    Public Const FinishAndDraw As Short = 1
    Public Const FinishNotDraw As Short = 0

    ''' <summary>
    ''' Kept for the RegCreateKeyEx and CreateEvent signatures; RegCreateKeyEx never reads it.
    ''' </summary>
    Public Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure
#End Region

#Region " Constants "
    ''' <summary>
    ''' MapAddress is a Long because MapViewOfFile returns a 64-bit address; MapHandle is the
    ''' mapping number from CreateFileMapping.
    ''' </summary>
    Public MapFileName As String
    Public MapHandle As Integer
    Public MapAddress As Long
    ''' <summary>
    ''' Formula prefixes. IsRightFunction matches them case-insensitively, and the parse functions
    ''' strip them by length, so each constant's length must equal the prefix text it stands for,
    ''' including the "(".
    ''' </summary>
    Public Const AREAFUNCFIX As String = "Area("
    Public Const LENGTHFUNCFIX As String = "Length("
    Public Const ATTFUNCFIX As String = "AttCount("
    Public Const BLOCKFUNCFIX As String = "BlockCount("
    Public Const PREFUNCFIX As String = "Funtion("
    Public Const Xls_MsgDlgCaption = "{831728eb-3e89-4eca-9ad7-ba9455f7d13d}"

    ''' <summary>
    ''' Return and type codes given by the registry wrappers below. The two HKEY values are
    ''' recognised by RegKey as the root keys.
    ''' </summary>
    Public Const REG_SZ As Short = 1
    Public Const KEY_SET_VALUE As Integer = &H2
    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const ERROR_SUCCESS As Short = 0
    Public Const ERROR_FILE_NOT_FOUND As Short = 2
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0
    Public Const KEY_ALL_ACCESS As Integer = &HF003F
    Public Const MAX_PATH As Short = 260
#End Region

#Region " Forms "
    Public bHasText As Boolean
    Public bHasBorder As Boolean
    Public bHasShading As Boolean
    Public bHasPattern As Boolean
    Public bHasAutoShape As Boolean
    Public bHasPicture As Boolean
    Public bHasChart As Boolean

    ''' <summary>
    ''' Single form instances created when the module starts. QueryResult passes the window handles
    ''' of m_Frm_Msg's text boxes to the dialog and reads results back from them.
    ''' </summary>
    Public m_Frm_Msg As New Frm_Msg
    Public m_Frm_Prog As New Frm_Prog
    Public m_Frm_Setup_All As New Frm_Setup_All
    Public m_Frm_Font As New Frm_Font
    Public m_Frm_WidthAndHeight As New Frm_WidthAndHeight
    Public m_Frm_InsertFunc As New Frm_InsertFunc

    ''' <summary>
    ''' Set by SetInstallRegPath: the text of Txt_Result after a successful WM_QUERYPATH query, or
    ''' an empty string otherwise.
    ''' </summary>
    Public InstallRegPathSetupKey As String

#End Region

#Region " Constants "

    Public Const APPKEY As String = "AutoXlsTable"
    Public Const SetupKey As String = "Setup"
    Const PAGE_READWRITE As Short = 1
    Const ERROR_ALREADY_EXISTS As Short = 183

    Public Const LayerLineValue As String = "LayerLine"
    Public Const LayerTextValue As String = "LayerText"

    Public Const TextClrOptValue As String = "TextClrOpt"
    Public Const LineClrOptValue As String = "LineClrOpt"
    Public Const TextClrIndexValue As String = "TextClrIndex"
    Public Const LineClrIndexValue As String = "LineClrIndex"
    Public Const TextRegularClrValue As String = "TextRegularClrIndex"
    Public Const LineThickClrValue As String = "LineThickClrIndex"
    Public Const TextBoldClrValue As String = "TextBoldClrIndex"
    Public Const LineThinClrValue As String = "LineThinClrIndex"


    Public Const ScaleValue As String = "ConvertScale"
    Public Const DecimalValue As String = "Decimal"

    Public Const BaseScaleCAD As String = "BScaleCAD"
    Public Const BaseScaleXls As String = "BScaleXls"
    Public Const CellScaleWidthCAD As String = "CScaleWCAD"
    Public Const CellScaleWidthXls As String = "CScaleWXls"
    Public Const CellScaleHeightCAD As String = "CScaleHCAD"
    Public Const CellScaleHeightXls As String = "CScaleHXls"
    Public Const FontScaleCAD As String = "FScaleCAD"
    Public Const FontScaleXls As String = "FScaleXls"

    Public Const UsePline As String = "UsePline"
    Public Const UseMText As String = "UseMText"

    Public Const UseExcelFontValue As String = "UseExcelFont"
    Public Const HasBorder As String = "HasCellBorders"
    Public Const HasText As String = "HasCellText"
    Public Const HasShading As String = "HasShading"
    Public Const HasPattern As String = "HasPattern"
    Public Const HasAutoShape As String = "HasAutoShape"
    Public Const HasPicture As String = "HasPicture"
    Public Const HasChart As String = "HasChart"
    Public Const AutoFitCell As String = "AutoFitCell"
    Public Const DisplayFontMap As String = "DisplayFontMap"
    Public Const SizeType As String = "SizeType"


    Public Const FontSizeOptValue As String = "FontSizeOpt"
    Public Const FontOptValue As String = "FontOpt"

    Public Const TableStyleValue As String = "AutoCADTable"
    Public Const ReverseExcelValue As String = "ReverseExcel"
    Public Const ReverseTextValue As String = "ReverseText"
#End Region

#Region "Function"

    Public Sub MyCallback(ByVal parm As String)
        MsgBox(parm)
    End Sub

    ''' <summary>
    ''' Counts UTF-16 characters, not bytes, so for any string it gives the same value as Len. A
    ''' Nothing argument throws.
    ''' </summary>
    Public Function LenB(ByVal strTmp As String) As Integer
        LenB = strTmp.Length()
    End Function

    ''' <summary>
    ''' The target address must point to at least Marshal.SizeOf(structTmp) writable bytes, for
    ''' example a view from MapViewOfFile. The structure arrives boxed As Object, so the caller's
    ''' copy is never changed.
    ''' </summary>
    Public Sub CopyStructToMem(ByVal MemAddress As Long, ByVal structTmp As Object)
        ' The structure is first marshaled into a scratch buffer of exactly its marshaled size.
        ' fDeleteOld is False because the fresh buffer holds nothing to free.
        Dim lpMem As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(structTmp))
        System.Runtime.InteropServices.Marshal.StructureToPtr(structTmp, lpMem, False)
        ' Copies the marshaled bytes to the target, after which the scratch buffer is freed.
        CopyMemory(MemAddress, lpMem, System.Runtime.InteropServices.Marshal.SizeOf(structTmp))
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(lpMem)
    End Sub

    ''' <summary>
    ''' Sends WM_QUERYPATH with Id -1, so QueryResult passes Txt_Result's handle, and the answer is
    ''' then read from that text box. The function sets no return value of its own.
    ''' </summary>
    Public Function SetInstallRegPath()
        Dim bQueryRes As Boolean
        bQueryRes = QueryResult(WM_QUERYPATH, -1)

        If bQueryRes Then
            InstallRegPathSetupKey = m_Frm_Msg.Txt_Result.Text
        Else
            InstallRegPathSetupKey = ""
        End If

    End Function

    ''' <summary>
    ''' Trims the buffer to the reported length, drops any trailing NUL characters and makes sure a
    ''' "\" ends the path. For example, "C:\Temp" becomes "C:\Temp\", and an empty result becomes
    ''' "\".
    ''' </summary>
    Public Function GetTempPath() As String
        Dim strTmpPath As String
        Dim lpBuffer As String
        Dim nBufferLength As Short
        lpBuffer = New String(Chr(0), MAX_PATH)
        nBufferLength = GetTempPathA(MAX_PATH, lpBuffer)
        strTmpPath = Left(lpBuffer, nBufferLength)
        ' Strips trailing NUL characters one at a time; the Len check below handles a string that
        ' was all NULs.
        Do While Right(strTmpPath, 1) = Chr(0)
            strTmpPath = Left(strTmpPath, Len(strTmpPath) - 1)
        Loop
        If Len(strTmpPath) > 0 Then
            If Right(strTmpPath, 1) <> "\" Then
                GetTempPath = strTmpPath & "\"
            Else
                GetTempPath = strTmpPath
            End If
        Else
            GetTempPath = "\"
        End If
    End Function

    ''' <summary>
    ''' Returns True only if the dialog is found and its handler sets a positive result. The dialog
    ''' is found through FindWindow by the caption Xls2CADMsgDlg. Any exception shows
    ''' XlsTable_Addin_Error1 and returns False.
    ''' </summary>
    Public Function QueryResult(ByVal Msg As Integer, ByVal Id As Integer) As Boolean
        On Error GoTo Err_Handle

        Dim lResult As Integer
        Dim hWndDlg As Integer

        lResult = 0

        hWndDlg = FindWindow(vbNullString, Xls2CADMsgDlg)    '{8f16750d-97df-4e1e-b002-1c4fce0bcebe}

        If hWndDlg Then
            ' WM_FINISH carries the caller's Id. Every other message carries text-box handles
            ' instead, and Id only chooses which pair is sent.
            If Msg = WM_FINISH Then
                lResult = SendMessage(hWndDlg, Msg, Id, 0)
            Else
                ' With Id 0 or above, List_Result is emptied first and Txt_List's handle is sent.
                ' With Id -1, Txt_Result's handle is sent. An Id below -1 sends nothing, so
                ' lResult stays 0 and the result is False.
                If Id >= 0 Then
                    m_Frm_Msg.List_Result.Items.Clear()
                    lResult = SendMessage(hWndDlg, Msg, m_Frm_Msg.Txt_Function.Handle.ToInt32, m_Frm_Msg.Txt_List.Handle.ToInt32)
                ElseIf Id = -1 Then
                    lResult = SendMessage(hWndDlg, Msg, m_Frm_Msg.Txt_Function.Handle.ToInt32, m_Frm_Msg.Txt_Result.Handle.ToInt32)
                End If
            End If
        End If

        ' A window that was not found, or a reply of 0 or less, both give False.
        If lResult > 0 Then
            QueryResult = True
        Else
            QueryResult = False
        End If

        Exit Function

Err_Handle:
        MsgBox(XlsTable_Addin_Error1, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
        QueryResult = False
    End Function

    ''' <summary>
    ''' Only the prefix is tested, case-insensitively, so "area(x" passes as well as "Area(a,b,1)".
    ''' The field count and the closing parenthesis are left to the parse functions.
    ''' </summary>
    Public Function IsRightFunction(ByVal szFunc As String) As Boolean
        On Error GoTo Err_Handle

        If szFunc = "" Then
            IsRightFunction = False
            Exit Function
        End If

        ' VB's Or evaluates all five comparisons. Left is safe on strings shorter than the prefix
        ' and returns the whole string.
        If StrComp(Left(szFunc, Len(ATTFUNCFIX)), ATTFUNCFIX, vbTextCompare) = 0 Or _
            StrComp(Left(szFunc, Len(BLOCKFUNCFIX)), BLOCKFUNCFIX, vbTextCompare) = 0 Or _
            StrComp(Left(szFunc, Len(AREAFUNCFIX)), AREAFUNCFIX, vbTextCompare) = 0 Or _
            StrComp(Left(szFunc, Len(LENGTHFUNCFIX)), LENGTHFUNCFIX, vbTextCompare) = 0 Or _
            StrComp(Left(szFunc, Len(PREFUNCFIX)), PREFUNCFIX, vbTextCompare) = 0 Then
            IsRightFunction = True
        Else
            IsRightFunction = False
            Exit Function
        End If

        Exit Function

Err_Handle:
        IsRightFunction = False
    End Function

    ''' <summary>
    ''' Expects a string that IsRightFunction accepted. For "Area(LINE,0,1.5)" (16 characters),
    ''' Right keeps 16-5=11 characters, "LINE,0,1.5)", and Left drops the last one, giving szObj
    ''' "LINE", szLayer "0" and szFactor "1.5". Fields after the third are ignored.
    ''' </summary>
    Public Function AreaFormulaParse(ByVal szFunc As String, ByRef szObj As String, ByRef szLayer As String, ByRef szFactor As String) As Boolean
        On Error GoTo Err_handle

        AreaFormulaParse = False

        ' The last character is dropped without checking that it is ")". A string shorter than the
        ' prefix gives a negative length, so Right throws and control goes to Err_handle.
        szFunc = Right(szFunc, Len(szFunc) - Len(AREAFUNCFIX))
        szFunc = Left(szFunc, Len(szFunc) - 1)

        If szFunc = "" Then
            AreaFormulaParse = False
            Exit Function
        Else
            szObj = ExploreStringByFlag(szFunc, ",", 1)
            szLayer = ExploreStringByFlag(szFunc, ",", 2)
            szFactor = ExploreStringByFlag(szFunc, ",", 3)

            ' An empty or missing field, as in "Area(a,,2)", makes the result False. Any ByRef
            ' outputs already set are left as they are.
            If szObj = "" Or szLayer = "" Or szFactor = "" Then
                AreaFormulaParse = False
            Else
                AreaFormulaParse = True
            End If
        End If


        Exit Function
' The return value was set to False first and becomes True only on full success, so an error here
' returns False.
Err_handle:

    End Function

    ''' <summary>
    ''' Same steps as AreaFormulaParse with the "Length(" prefix: "Length(L,0,2)" gives "L", "0" and
    ''' "2". Fewer than three non-empty fields gives False.
    ''' </summary>
    Public Function LengthFormulaParse(ByVal szFunc As String, ByRef szObj As String, ByRef szLayer As String, ByRef szFactor As String) As Boolean
        On Error GoTo Err_handle

        LengthFormulaParse = False

        szFunc = Right(szFunc, Len(szFunc) - Len(LENGTHFUNCFIX))
        szFunc = Left(szFunc, Len(szFunc) - 1)

        If szFunc = "" Then
            LengthFormulaParse = False
            Exit Function
        Else
            szObj = ExploreStringByFlag(szFunc, ",", 1)
            szLayer = ExploreStringByFlag(szFunc, ",", 2)
            szFactor = ExploreStringByFlag(szFunc, ",", 3)

            If szObj = "" Or szLayer = "" Or szFactor = "" Then
                LengthFormulaParse = False
            Else
                LengthFormulaParse = True
            End If
        End If


        Exit Function
Err_handle:

    End Function

    ''' <summary>
    ''' Strips "BlockCount(" and the final character, then needs two non-empty comma-separated
    ''' fields, the block name and the layer. "BlockCount(B1,0)" gives "B1" and "0".
    ''' </summary>
    Public Function BlockFormulaParse(ByVal szFunc As String, ByRef szBlockName As String, ByRef szLayer As String) As Boolean
        On Error GoTo Err_Handle

        BlockFormulaParse = False

        szFunc = Right(szFunc, Len(szFunc) - Len(BLOCKFUNCFIX))
        szFunc = Left(szFunc, Len(szFunc) - 1)

        If szFunc = "" Then
            BlockFormulaParse = False
            Exit Function
        Else
            szBlockName = ExploreStringByFlag(szFunc, ",", 1)
            szLayer = ExploreStringByFlag(szFunc, ",", 2)

            If szBlockName = "" Or szLayer = "" Then
                BlockFormulaParse = False
            Else
                BlockFormulaParse = True
            End If
        End If

        Exit Function
Err_Handle:

    End Function

    ''' <summary>
    ''' Strips "AttCount(" and the final character, then needs four non-empty fields: block name,
    ''' layer, tag and value. "AttCount(B,0,T,V)" fills all four.
    ''' </summary>
    Public Function AttFormulaParse(ByVal szFunc As String, ByRef szBlockName As String, ByRef szLayer As String, ByRef szTag As String, ByRef szValue As String) As Boolean
        On Error GoTo Err_handle

        AttFormulaParse = False

        szFunc = Right(szFunc, Len(szFunc) - Len(ATTFUNCFIX))
        szFunc = Left(szFunc, Len(szFunc) - 1)

        If szFunc = "" Then
            AttFormulaParse = False
            Exit Function
        Else
            szBlockName = ExploreStringByFlag(szFunc, ",", 1)
            szLayer = ExploreStringByFlag(szFunc, ",", 2)
            szTag = ExploreStringByFlag(szFunc, ",", 3)
            szValue = ExploreStringByFlag(szFunc, ",", 4)

            If szBlockName = "" Or szLayer = "" Or szTag = "" Or szValue = "" Then
                AttFormulaParse = False
            Else
                AttFormulaParse = True
            End If
        End If


        Exit Function
Err_handle:

    End Function

    ''' <summary>
    ''' Returns the field at the given 1-based index between szFlag separators, using a
    ''' case-sensitive search. It returns "" when the index is less than 1, when either string is
    ''' empty, or when there are fewer fields than the index.
    ''' </summary>
    Public Function ExploreStringByFlag(ByVal szString As String, ByVal szFlag As String, ByVal index As Integer) As String
        On Error GoTo Err_Handle

        Dim iFirst As Object
        Dim iSecond As Object
        Dim i As Integer

        iFirst = 0
        iSecond = 0
        ExploreStringByFlag = ""

        If index <= 0 Or szFlag = "" Or szString = "" Then
            Exit Function
        End If

        ' Wrapping the string in separators lets the first and last fields be found the same way
        ' as the middle ones.
        szString = szFlag & szString
        szString = szString & szFlag

        i = 0
        iSecond = 1
        ' Trace for "A,B,C", index 2. The wrapped text is ",A,B,C,". The first pass sets iFirst=2
        ' and iSecond=3; the second sets iFirst=4 and iSecond=5. Mid then takes 5-4=1 character,
        ' "B".
        Do While (iSecond > 0) And (i < index)
            iFirst = iSecond + Len(szFlag)
            iSecond = InStr(iFirst, szString, szFlag, vbBinaryCompare)
            i = i + 1
        Loop

        ' When the index is past the last field, InStr finds no separator, returns 0 and ends the
        ' loop. For "A,B,C" with index 4, the fourth search starts at 8 and finds nothing.
        If iSecond <= 0 Then
            Exit Function
        End If

        ExploreStringByFlag = Mid(szString, iFirst, iSecond - iFirst)

        Exit Function

' Errors are cleared and the function returns "", its starting value.
Err_Handle:
        Err().Clear()
    End Function

    ''' <summary>
    ''' Resets only the name, the anchor cell address, the font's bHasText flag and the typeface
    ''' ("Arial"). All other fields keep the values they already had.
    ''' </summary>
    Public Sub InitShapeData(ByRef pShapeData As TransShape)
        pShapeData.font.bHasText = False
        pShapeData.font.szTypeface = "Arial"
        pShapeData.szShapeName = ""
        pShapeData.szShapeTopLeftCellAddress = ""
    End Sub

    ''' <summary>
    ''' Initialize must run first, because szText is Nothing until it is ReDim'ed. ReDim szText(160)
    ''' gives indices 0 to 160, which the loop then clears.
    ''' </summary>
    Public Sub InitShapeText(ByRef pShapeText As TransText)
        Dim i As Short

        pShapeText.Initialize()

        For i = 0 To 160
            pShapeText.szText(i) = 0
        Next i
    End Sub

    ''' <summary>
    ''' Gives a cell white interior and border colours (&amp;HFFFFFF), no border lines, Arial text
    ''' and bottom alignment. Fields not set here, such as lBKColorIndex, bBlank, bNoBorder,
    ''' bHaveBkColor and the interior pattern fields, keep their previous values.
    ''' </summary>
    Public Sub InitCellStruct(ByRef pCell As TransCell)
        Dim i As Short

        ' Allocates fonts, szText and charsfontpos. Without this call, the indexed loops below
        ' would hit Nothing arrays.
        pCell.Initialize()

        pCell.szAddress = ""
        pCell.lOrientation = 0
        ' &HFFFFFF reads as white in either RGB or BGR byte order.
        pCell.interior.color = &HFFFFFF

        pCell.borders.diagonalDown.lColor = &HFFFFFF
        pCell.borders.diagonalDown.lType = VTLineStyleEnums.xlNone
        pCell.borders.diagonalDown.lWeight = VTBorderWeightEnums.xlThin

        pCell.borders.diagonalUp.lColor = &HFFFFFF
        pCell.borders.diagonalUp.lType = VTLineStyleEnums.xlNone
        pCell.borders.diagonalUp.lWeight = VTBorderWeightEnums.xlThin

        pCell.borders.edgeTop.lColor = &HFFFFFF
        pCell.borders.edgeTop.lType = VTLineStyleEnums.xlNone
        pCell.borders.edgeTop.lWeight = VTBorderWeightEnums.xlThin

        pCell.borders.edgeBottom.lColor = &HFFFFFF
        pCell.borders.edgeBottom.lType = VTLineStyleEnums.xlNone
        pCell.borders.edgeBottom.lWeight = VTBorderWeightEnums.xlThin

        pCell.borders.edgeLeft.lColor = &HFFFFFF
        pCell.borders.edgeLeft.lType = VTLineStyleEnums.xlNone
        pCell.borders.edgeLeft.lWeight = VTBorderWeightEnums.xlThin

        pCell.borders.edgeRight.lColor = &HFFFFFF
        pCell.borders.edgeRight.lType = VTLineStyleEnums.xlNone
        pCell.borders.edgeRight.lWeight = VTBorderWeightEnums.xlThin


        pCell.bWrapText = False
        pCell.szComment = ""

        pCell.font.bBold = False
        pCell.font.bItalic = False
        pCell.font.lUnderline = VTUnderlineStyleEnums.xlUnderlineStyleNone
        pCell.font.dbHeight = 0
        pCell.font.lColor = &H0
        pCell.font.szTypeface = "Arial"

        ' Resets fonts(0) to fonts(31) in place. Indexing a structure array element changes the
        ' stored element, not a copy.
        For i = 0 To 31
            pCell.fonts(i).bBold = False
            pCell.fonts(i).bItalic = False
            pCell.fonts(i).lUnderline = VTUnderlineStyleEnums.xlUnderlineStyleNone
            pCell.fonts(i).dbHeight = 0
            pCell.fonts(i).lColor = &H0
            pCell.fonts(i).szTypeface = "Arial"
        Next i

        pCell.szFormula = ""
        pCell.dbHeight = 0
        pCell.lHorizontalAlignment = VTHorizontalAlignmentEnums.xlGeneral
        pCell.lIndentLevel = 0
        pCell.dbLeft = 0
        pCell.szMergeAddress = ""
        pCell.dbMergeHeight = 0
        pCell.dbMergeWidth = 0

        ' Clears szText indices 0 to 2047.
        For i = 0 To 2047
            pCell.szText(i) = 0
        Next i

        pCell.dbTop = 0
        pCell.lVerticalAlignment = VTVerticalAlignmentEnums.xlVAlignBottom
        pCell.dbWidth = 0
        pCell.row = 0
        pCell.col = 0
        pCell.bHide = False

        For i = 0 To 31
            pCell.charsfontpos(i) = 0
        Next i

    End Sub
#End Region

#Region " DllImports "
    Public WithEvents XlsTableMenu As CommandBarPopup
    Public WithEvents XlsTableCommandBar As CommandBar
    Public WithEvents oXL As New CXlsApp
    Public MsgBoxRes As MsgBoxResult
    ''' <summary>
    ''' A Declare with String arguments marshals them as ANSI, which matches the "A" entry points
    ''' used here.
    ''' </summary>
    ''' <summary>
    ''' There is no user32 here, and the helper window lives in this process: FindWindow looks
    ''' through the program's open windows by caption, and SendMessage hands the message to the
    ''' window's WndProc and returns its result.
    ''' </summary>
    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        ' The Message is passed to WndProc ByRef. Reflection writes the updated value back into
        ' Args(0), which is why the result is read from the array and not from a local.
        Dim Args() As Object = {System.Windows.Forms.Message.Create(New IntPtr(hWnd), wMsg, New IntPtr(wParam), New IntPtr(lParam))}
        ' WndProc is protected, so it is reached through reflection. The call dispatches
        ' virtually, so the form's own override handles the message. A handle with no matching
        ' control gives Nothing as the target, and Invoke then throws.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Control.FromHandle(New IntPtr(hWnd)), Args)
        Return CType(Args(0), System.Windows.Forms.Message).Result.ToInt32
    End Function
    ''' <summary>
    ''' Matches the exact caption among this process's open forms and returns the first match, or 0.
    ''' lpClassName is not used.
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        For Each Frm As Form In System.Windows.Forms.Application.OpenForms
            If Frm.Text = lpWindowName Then Return Frm.Handle.ToInt32
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The registry calls over Microsoft.Win32.Registry (there is no advapi32 here). A key handle
    ''' is a number standing for an open RegistryKey; the out-parameters are ByRef. A missing value
    ''' gives type 0 (REG_NONE), so a type read before does not stay.
    ''' </summary>
    Private RegKeys As New Dictionary(Of Integer, Microsoft.Win32.RegistryKey)
    ''' <summary>
    ''' Counter shared by RegHandle and CreateFileMapping. A number is issued once, so no number is
    ''' in both RegKeys and MapFiles. It starts at 0, so the first handle is 1.
    ''' </summary>
    Private RegLastHandle As Integer
    ''' <summary>
    ''' The two root constants map to the root keys; any other number must be a live entry in
    ''' RegKeys, or the lookup throws KeyNotFoundException.
    ''' </summary>
    Private Function RegKey(ByVal hKey As Integer) As Microsoft.Win32.RegistryKey
        If hKey = HKEY_CURRENT_USER Then Return Microsoft.Win32.Registry.CurrentUser
        If hKey = HKEY_LOCAL_MACHINE Then Return Microsoft.Win32.Registry.LocalMachine
        Return RegKeys(hKey)
    End Function
    ''' <summary>
    ''' A Nothing key, for example from OpenSubKey on a missing path, returns ERROR_FILE_NOT_FOUND
    ''' and leaves phkResult unchanged. Otherwise the key is stored under a new number.
    ''' </summary>
    Private Function RegHandle(ByVal Key As Microsoft.Win32.RegistryKey, ByRef phkResult As Integer) As Integer
        If Key Is Nothing Then Return ERROR_FILE_NOT_FOUND
        RegLastHandle = RegLastHandle + 1
        RegKeys(RegLastHandle) = Key
        phkResult = RegLastHandle
        Return ERROR_SUCCESS
    End Function
    Public Function RegCreateKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
        ' Appending "" turns a Nothing subkey name into "". Class, options, access, security and
        ' disposition are accepted for the signature and not used; lpdwDisposition is never set.
        Return RegHandle(RegKey(hKey).CreateSubKey(lpSubKey & ""), phkResult)
    End Function
    Public Function RegQueryValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As String, ByRef lpcbData As Integer) As Integer
        Dim Value As Object = RegKey(hKey).GetValue(lpValueName)
        ' The type is cleared before the lookup, so a missing value reports 0, while lpData and
        ' lpcbData keep what the caller passed in.
        lpType = 0
        If Value Is Nothing Then Return ERROR_FILE_NOT_FOUND
        ' String values report REG_SZ, and any other stored type reports 4. The data is turned
        ' into text with CStr, so a stored number 5 comes back as "5".
        lpType = IIf(TypeOf Value Is String, REG_SZ, 4)
        lpData = CStr(Value)
        ' The size counts one extra position for a terminator: "abc" gives 4.
        lpcbData = Len(lpData) + 1
        Return ERROR_SUCCESS
    End Function
    ''' <summary>
    ''' Works only for numbers issued by RegHandle. A root constant or a closed handle is not in
    ''' RegKeys and throws.
    ''' </summary>
    Public Function RegCloseKey(ByVal hKey As Integer) As Integer
        RegKeys(hKey).Close()
        RegKeys.Remove(hKey)
        Return ERROR_SUCCESS
    End Function
    Public Function RegSetValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
        ' Stores lpData as a string whatever dwType says, and cbData is not used. A key opened
        ' without write access makes SetValue throw.
        RegKey(hKey).SetValue(lpValueName, lpData)
        Return ERROR_SUCCESS
    End Function
    Public Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
        ' The key opens writable only when samDesired contains the KEY_SET_VALUE bit.
        ' KEY_ALL_ACCESS (&HF003F And &H2 = 2) opens it for writing; KEY_QUERY_VALUE (1) opens it
        ' read-only.
        Return RegHandle(RegKey(hKey).OpenSubKey(lpSubKey & "", (samDesired And KEY_SET_VALUE) <> 0), phkResult)
    End Function

    ''' <summary>The temp folder, as GetTempPathA gives it, with its trailing separator.</summary>
    Public Function GetTempPathA(ByVal nBufferLength As Integer, ByRef lpBuffer As String) As Integer
        lpBuffer = System.IO.Path.GetTempPath()
        Return Len(lpBuffer)
    End Function
    Private Declare Sub CopyMemoryToStr Lib "kernel32" Alias "RtlMoveMemory" (ByVal strDst As String, ByVal pScr As Integer, ByVal length As Integer)
    Private Declare Sub CopyMemoryStr Lib "kernel32" Alias "RtlMoveMemory" (ByVal strDst As Integer, ByVal pScr As String, ByVal length As Integer)
    Private Declare Function OpenFileMapping Lib "kernel32" Alias "OpenFileMappingA" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
    ''' <summary>
    ''' The shared memory over System.IO.MemoryMappedFiles (there is no kernel32 here): a mapping
    ''' handle is a number (counted with the registry's) standing for a MemoryMappedFile under the
    ''' name lpName, a view's address is a Long (an Integer cannot hold a pointer on a 64-bit machine).
    ''' </summary>
    Private MapFiles As New Dictionary(Of Integer, System.IO.MemoryMappedFiles.MemoryMappedFile)
    ''' <summary>
    ''' Views are keyed by the address MapViewOfFile returns, so UnmapViewOfFile can find them from
    ''' that address alone.
    ''' </summary>
    Private MapViews As New Dictionary(Of Long, System.IO.MemoryMappedFiles.MemoryMappedViewAccessor)
    ''' <summary>
    ''' hFile, the attributes and flProtect are not used. The mapping is created under lpName, or
    ''' opened if the name already exists. On failure it throws rather than returning 0.
    ''' </summary>
    Public Function CreateFileMapping(ByVal hFile As Integer, ByVal lpFileMappingAttributes As Integer, ByVal flProtect As Integer, ByVal dwMaximumSizeHigh As Integer, ByVal dwMaximumSizeLow As Integer, ByVal lpName As String) As Integer
        RegLastHandle = RegLastHandle + 1
        ' The low half is masked to 32 bits so a negative Integer does not sign-extend over the
        ' high half. High 0 with low -1 gives 4294967295; high 0 with low &H10000 gives 65536.
        MapFiles(RegLastHandle) = System.IO.MemoryMappedFiles.MemoryMappedFile.CreateOrOpen(lpName, (CLng(dwMaximumSizeHigh) << 32) Or (dwMaximumSizeLow And &HFFFFFFFFL))
        Return RegLastHandle
    End Function
    Private Declare Function CreateEvent Lib "kernel32" Alias "CreateEventA" (ByVal lpEventAttributes As SECURITY_ATTRIBUTES, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
    Private Declare Function SetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer
    ''' <summary>
    ''' Closes mapping handles only. Any number not in MapFiles, including registry handles, returns
    ''' 0 and is left open.
    ''' </summary>
    Public Function CloseHandle(ByVal hObject As Integer) As Integer
        If Not MapFiles.ContainsKey(hObject) Then Return 0
        MapFiles(hObject).Dispose()
        ' Remove returns True, which as a number is -1, so negating it returns 1.
        Return -MapFiles.Remove(hObject)
    End Function
    ''' <summary>
    ''' Writes length zero bytes at the address; a length of 0 copies an empty array and writes
    ''' nothing.
    ''' </summary>
    Public Sub ZeroMemory(ByVal Destination As Long, ByVal length As Integer)
        System.Runtime.InteropServices.Marshal.Copy(New Byte(length - 1) {}, 0, New IntPtr(Destination), length)
    End Sub
    ''' <summary>
    ''' Marshal.Copy has no pointer-to-pointer overload, so the bytes go through a managed array.
    ''' </summary>
    Private Sub CopyMemory(ByVal Destination As Long, ByVal Source As System.IntPtr, ByVal length As Integer)
        Dim Bytes(length - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(Source, Bytes, 0, length)
        System.Runtime.InteropServices.Marshal.Copy(Bytes, 0, New IntPtr(Destination), length)
    End Sub
    ''' <summary>
    ''' The extra reference taken in MapViewOfFile is released before Dispose, so the view can
    ''' actually close. An unknown address returns 0, and a known one returns 1.
    ''' </summary>
    Public Function UnmapViewOfFile(ByVal lpBaseAddress As Long) As Integer
        If Not MapViews.ContainsKey(lpBaseAddress) Then Return 0
        MapViews(lpBaseAddress).SafeMemoryMappedViewHandle.DangerousRelease()
        MapViews(lpBaseAddress).Dispose()
        Return -MapViews.Remove(lpBaseAddress)
    End Function
    ''' <summary>
    ''' dwDesiredAccess is not used; the view is opened read-write. A byte count of 0 maps from the
    ''' offset to the end of the mapping. An unknown mapping number throws KeyNotFoundException.
    ''' </summary>
    Public Function MapViewOfFile(ByVal hFileMappingObject As Integer, ByVal dwDesiredAccess As Integer, ByVal dwFileOffsetHigh As Integer, ByVal dwFileOffsetLow As Integer, ByVal dwNumberOfBytesToMap As Integer) As Long
        Dim View As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = MapFiles(hFileMappingObject).CreateViewAccessor((CLng(dwFileOffsetHigh) << 32) Or (dwFileOffsetLow And &HFFFFFFFFL), dwNumberOfBytesToMap)
        Dim Success As Boolean
        ' The added reference keeps the view's handle alive while callers use the raw address,
        ' until UnmapViewOfFile releases it.
        View.SafeMemoryMappedViewHandle.DangerousAddRef(Success)
        ' The view's base can sit below the requested offset because of alignment; PointerOffset
        ' moves the address to the first requested byte.
        MapViewOfFile = View.SafeMemoryMappedViewHandle.DangerousGetHandle().ToInt64() + View.PointerOffset
        MapViews(MapViewOfFile) = View
    End Function
#End Region

#Region " Structs "

    ''' <summary>
    ''' Excel's own constants for the cell properties that TransCell carries.
    ''' </summary>
    Public Enum VTLineStyleEnums
        xlContinuous = 1
        xlDash = -4115
        xlDashDot = 4
        xlDashDotDot = 5
        xlDot = -4118
        xlDouble = -4119
        xlSlantDashDot = 13
        xlLineStyleNone = -4142
        ''' <summary>
        ''' Same value as xlLineStyleNone; InitCellStruct uses this name for borders with no line.
        ''' </summary>
        xlNone = -4142
    End Enum

    Public Enum VTBorderWeightEnums
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum

    Public Enum VTUnderlineStyleEnums
        xlUnderlineStyleNone = -4142
        xlUnderlineStyleSingle = 2
        xlUnderlineStyleDouble = -4119
        xlUnderlineStyleSingleAccounting = 4
        xlUnderlineStyleDoubleAccounting = 5
    End Enum

    Public Enum VTHorizontalAlignmentEnums
        xlGeneral = 1
        xlLeft = -4131
        xlCenter = -4108
        xlRight = -4152
        xlFill = 5
        xlJustify = -4130
        xlCenterAcrossSelection = 7
        xlDistributed = -4117
    End Enum

    Public Enum VTVerticalAlignmentEnums
        xlVAlignTop = -4160
        xlVAlignCenter = -4108
        xlVAlignBottom = -4107
        xlVAlignJustify = -4130
        xlVAlignDistributed = -4117
    End Enum

    ''' <summary>
    ''' The order of the fields and the fixed sizes of the strings and arrays set the marshaled byte
    ''' layout that CopyStructToMem writes. Adding, moving or resizing a field changes the bytes
    ''' that any reader of that memory receives.
    ''' </summary>
    Public Structure TransCell
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=512), VBFixedString(512)> Public szAddress As String
        Dim lOrientation As Integer
        Dim interior As TransInterior
        Dim lBKColorIndex As Integer
        Dim borders As TransBorders
        Dim bWrapText As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=2), VBFixedString(2)> Public reserved As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256), VBFixedString(256)> Public szComment As String
        Dim font As TransFont
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32), VBFixedArray(32)> _
        Public fonts() As TransFont
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256), VBFixedString(256)> Public szFormula As String
        Dim dbHeight As Double
        Dim lHorizontalAlignment As Integer
        Dim lIndentLevel As Integer
        Dim dbLeft As Double
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80), VBFixedString(80)> Public szMergeAddress As String
        Dim dbMergeHeight As Double
        Dim dbMergeWidth As Double
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2048), VBFixedArray(2048)> Public szText() As Byte
        Dim dbTop As Double
        Dim lVerticalAlignment As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=4), VBFixedString(4)> Public reserved1 As String
        Dim dbWidth As Double
        Dim row As Integer
        Dim col As Integer
        Dim bHide As Boolean
        Dim bBlank As Boolean
        Dim bNoBorder As Boolean
        Dim bHaveBkColor As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32), VBFixedArray(32)> Public charsfontpos() As Integer
        ''' <summary>
        ''' ReDim n creates indices 0 to n, so each array here has one element more than its number.
        ''' Call this before any element is indexed.
        ''' </summary>
        Public Sub Initialize()
            ReDim fonts(32)
            ReDim szText(2048)
            ReDim charsfontpos(32)
        End Sub
    End Structure

    Public Structure TransFont
        Dim bBold As Boolean
        Dim bItalic As Boolean
        Dim lUnderline As Integer
        Dim Strikethrough As Boolean
        Dim Subscript As Boolean
        Dim Superscript As Boolean
        Dim bHasText As Boolean
        Dim dbHeight As Double
        Dim lColor As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=4), VBFixedString(4)> Public reserved1 As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=160), VBFixedString(160)> Public szTypeface As String
    End Structure

    Public Structure TransBorders
        Dim diagonalDown As TransBorder
        Dim diagonalUp As TransBorder
        Dim edgeTop As TransBorder
        Dim edgeBottom As TransBorder
        Dim edgeLeft As TransBorder
        Dim edgeRight As TransBorder
    End Structure

    Public Structure TransBorder
        Dim lColor As Integer
        Dim lType As Integer
        Dim lWeight As Integer
    End Structure

    Public Structure TransInterior
        Dim [color] As Integer
        Dim ColorIndex As Integer
        Dim Pattern As Integer
        Dim PatternColor As Integer
        Dim PatternColorIndex As Integer
    End Structure

    ''' <summary>
    ''' A byte array used for text; InitShapeText allocates and clears it.
    ''' </summary>
    Public Structure TransText
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=160), VBFixedArray(160)> Public szText() As Byte
        Public Sub Initialize()
            ReDim szText(160)
        End Sub
    End Structure

    ''' <summary>
    ''' Shape data laid out for marshaling like TransCell; InitShapeData resets only its name, its
    ''' anchor address and part of its font.
    ''' </summary>
    Public Structure TransShape
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32), VBFixedString(32)> Public szShapeName As String
        Dim ShapeHeight As Single
        Dim ShapeWidth As Single
        Dim ShapeTopPos As Single
        Dim ShapeLeftPos As Single
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16), VBFixedString(16)> Public szShapeTopLeftCellAddress As String
        Dim ShapeRotation As Single
        Dim AutoShapeType As Integer
        Dim BeginArrowheadLength As Integer
        Dim BeginArrowheadStyle As Integer
        Dim BeginArrowheadWidth As Integer
        Dim EndArrowheadLength As Integer
        Dim EndArrowheadStyle As Integer
        Dim EndArrowheadWidth As Integer
        Dim DashStyle As Integer
        Dim Style As Integer
        Dim lColor As Integer
        Dim Weight As Single
        Dim Adjustment1 As Single
        Dim Adjustment2 As Single
        Dim Adjustment3 As Single
        Dim Adjustment4 As Single
        Dim HorizontalFlip As Integer
        Dim VerticalFlip As Integer
        Dim fillType As TransFill
        Dim font As TransFont
        Dim MarginTop As Single
        Dim MarginLeft As Single
        Dim MarginBottom As Single
        Dim MarginRight As Single
        Dim HorizontalAlignment As Integer
        Dim VerticalAlignment As Integer
        Dim Orientation As Integer
        Dim ReadingOrder As Integer
        Dim AutoSize As Boolean
        Dim AutoMargins As Boolean
        Dim msoType As Integer
    End Structure

    Public Structure TransFill
        Dim BackColor As Integer
        Dim ForeColor As Integer
        Dim Transparency As Single
        Dim Pattern As Integer
    End Structure

#End Region

#Region "Messages and Errors"

    ''' <summary>
    ''' Title and texts for the add-in's message boxes; QueryResult shows XlsTable_Addin_Error1 with
    ''' this title.
    ''' </summary>
    Public Const XlsTable_MsgBox_Title As String = "AutoXlsTable"

    Public Const XlsTable_Addin_Prompt1 As String = "Please select function."
    Public Const XlsTable_Addin_Prompt2 As String = "Deregister fails."
    Public Const XlsTable_Addin_Prompt3 As String = "Do you want to save the changes you made to '"
    Public Const XlsTable_Addin_Prompt4 As String = "There has been a function.Do you want to replace it?"
    Public Const XlsTable_Addin_Prompt5 As String = "If you don't save this workbook, the update table function may be incorrect."

    Public Const XlsTable_Addin_Error1 As String = "Querying data fails."
    Public Const XlsTable_Addin_Error2 As String = "InsertFunction Failed! Perhaps there has been a function or the function is error."
    Public Const XlsTable_Addin_Error3 As String = "Wrong scale."
    Public Const XlsTable_Addin_Error4 As String = "Saving setting fails."
    Public Const XlsTable_Addin_Error5 As String = "Reading setting fails."
    Public Const XlsTable_Addin_Error6 As String = "The scale is too large or too small."
    Public Const XlsTable_Addin_Error7 As String = "The height is too small."
    Public Const XlsTable_Addin_Error8 As String = "The width is too small."
    Public Const XlsTable_Addin_Error9 As String = "The tag can't be empty."
    Public Const XlsTable_Addin_Error10 As String = "The tag and value can't be empty."
    Public Const XlsTable_Addin_Error11 As String = "Invalid characters in tag. The following characters are not valid in tags:<>/\:?*|,=;.'"
    Public Const XlsTable_Addin_Error12 As String = "Invalid characters in value. The following characters are not valid in values:<>/\:?*|,=;.'"
    Public Const XlsTable_Addin_Error13 As String = "The entity and layer can't be empty."
    Public Const XlsTable_Addin_Error14 As String = "The factor must be a number."
    Public Const XlsTable_Addin_Error15 As String = "The font size is too small."
    Public Const XlsTable_Addin_Error16 As String = "The color index of text is invalid."
    Public Const XlsTable_Addin_Error17 As String = "The color index of line is invalid."

    Public Const XlsTable_Addin_Error18 As String = "Your entry cannot be used. An integer or decimal number may be required."

#End Region '"Messages and Errors"

End Module

End Namespace
