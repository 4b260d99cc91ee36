' Holds the program's shared state as module-level fields, constants, enums and structures,
' together with a small set of helpers that read that state. The page helpers work out how many
' pictures a page holds. They index tmStyle with a page's layout style, sheet number and paper
' fields from tmPageInfo, then multiply tmTatenum by tmYokonum. GetTotalKosu, GetPicPageNum and
' GetPicPos all build on GetAddKosu, which gives any page past the end of tmPageInfo the capacity
' of its last element. The path helpers expect m_strPathSeparatorChar to be set first, and
' UpdateStatus expects CPointToPixelY to be set. The remaining helpers wrap color conversion,
' open-form lookup, array bounds and a registry read.
Option Strict On
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

''' <summary>
''' Every member of a Module is shared and reachable without qualification from anywhere in the
''' project, with one copy per process. Option Strict On above makes each narrowing conversion
''' explicit, which is why the Single arithmetic and the device-context handle below go through
''' CInt.
''' </summary>
Module cPublicVar

    ''' <summary>
    ''' Arrays declared with empty parentheses, like this one and the others below, stay Nothing
    ''' until some code ReDims or assigns them. In that state GetUbound reports -1 for them, while a
    ''' direct UBound call throws.
    ''' </summary>
    Public m_PicSizeRates() As EnumPicSizeRate
    Public m_PicAlignH() As mObjectCommon.nAlignH
    Public m_PicAlignV() As mObjectCommon.nAlignV
    Public MamezuFolder As String
    Public MamezuWorkFolder As String
    Public m_FlagBreak As Boolean

    ''' <summary>
    ''' 260 is the classic Win32 path length limit, counted in characters including the terminating
    ''' null, so a buffer of this size holds the longest ordinary path an API call returns.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260

#Region "一般用定数宣言"
    '一般用定数宣言
    Public Const pai As Double = 3.1415926532 '円周率

#End Region

#Region "用紙定数"
    ''' <summary>
    ''' Paper sizes are in millimetres, with Tate the long edge and Yoko the short edge of each
    ''' sheet, so A4 is 297 by 210. The B4 and B5 figures (364 by 257 and 257 by 182) are the
    ''' Japanese B series, not the ISO B series.
    ''' </summary>
    Public Const mA4Tate As Single = 297
    Public Const mA4Yoko As Single = 210
    Public Const mA3Tate As Single = 420
    Public Const mA3Yoko As Single = 297
    Public Const mB4Tate As Single = 364
    Public Const mB4Yoko As Single = 257
    Public Const mB5Tate As Single = 257
    Public Const mB5Yoko As Single = 182
    ''' <summary>
    ''' Unlike the fixed sizes above, the user-defined sheet's two edges are variables, and they are
    ''' 0 until something assigns them.
    ''' </summary>
    Public mUserTate As Single
    Public mUserYoko As Single
#End Region

    Public sAlbumFavorite As Single
    Public psAlbumFavorite As Single
    Public Const NormalMode As Integer = 0
    Public Const UpDownMode As Integer = 1
    Public m_Tree1FlagStartFolder As Boolean
    Public m_Tree2FlagStartFolder As Boolean
    Public m_Tree1NodePath As String
    Public m_Tree2NodePath As String
    Public m_Tree1HomeVirtualPath As String
    Public m_Tree1HomeNodePath As String
    Public m_Tree2HomeVirtualPath As String
    Public m_Tree2HomeNodePath As String
    Public m_Tree1LastVirtualPath As String
    Public m_Tree2LastVirtualPath As String

    Public m_FlagBMP As Boolean
    Public m_FlagJPEG As Boolean
    Public m_FlagGIF As Boolean
    Public m_FlagPNG As Boolean
    Public m_FlagTIFF As Boolean

    Public m_InitialVirtualPath As String
    Public m_RecycleBinVirtualPath As String

    Public m_FlagfrmSplashShow As Boolean

    Public OrgFlagMode As AlbumModeSelection
    Public m_FlagMode As AlbumModeSelection
    Public m_FlagReadOnly As Boolean
    Public m_FlagTempFolder As Boolean
    Public OptWH As Boolean
    Public m_FlagOpt As Boolean
    Public m_PageNumL As Integer
    ''' <summary>
    ''' GetPicPageNum and GetPicPos loop from 1 to this value and skip any page number above
    ''' tmPageInfo's upper bound. The value and the array length can therefore differ without an
    ''' index error in those loops.
    ''' </summary>
    Public m_TotalpageNum As Integer

#Region "フォルダ階層のセパレート文字列取得用"
    ''' <summary>
    ''' GetSettingFileFolderPath, GetParentFolderPath and DirectoryExists compare this value with
    ''' the last single character of a path, so it must be set before they run. Only a one-character
    ''' value can ever match that comparison.
    ''' </summary>
    Public m_strPathSeparatorChar As String
    Public m_strTVPathSeparatorChar As String
#End Region

#Region "拡大率設定用"
    Public m_SCX As Single
    Public m_SCY As Single
    Public m_TYFlag As Integer
#End Region

    Public m_FlagPassWord As Boolean
    Public OrgLayoutType As LayoutPage
    Public LayoutType As LayoutPage
    Public m_FormerLayoutType As LayoutPage
    Public m_FormerFlagMode As AlbumModeSelection

    Public Const CD_ROM As Integer = 4
    Public m_PictValue As Integer
    ''' <summary>
    ''' These are Win32 window style bits. If GetWindowLong with GWL_STYLE returns a value that is
    ''' nonzero when And-ed with WS_VSCROLL (&amp;H200000), the window has a vertical scroll bar;
    ''' WS_HSCROLL (&amp;H100000) marks the horizontal one the same way.
    ''' </summary>
    Public Const WS_VSCROLL As Integer = &H200000
    Public Const WS_HSCROLL As Integer = &H100000
    Public m_FlagBootFromFile As BootFileType
    Public m_FlagSelectedPaper As Integer
    Public LayoutFileName As String
    Public m_FlagTYArray As Boolean
    Public m_FlagPaperSize As Integer
    Public m_SelectedTabNum As Integer
    Public m_SelectedPicSheetNum As Integer

#Region "クリップボードオブジェクト配列"
    ''' <summary>
    ''' Copied drawing objects are held as Object here. With Option Strict On, every read needs an
    ''' explicit cast, such as DirectCast to the shape's real type, before its members can be used.
    ''' </summary>
    Public AlbumYokoTextBoxObject() As Object
    Public AlbumTateTextBoxObject() As Object
    Public AlbumArrowObject() As Object
    Public AlbumEllipseObject() As Object
    Public AlbumRectObject() As Object
    Public AlbumLineObject() As Object
    Public AlbumBracketsObject() As Object
    Public AlbumCurlyBraceObject() As Object
    Public AlbumLeftBracketObject() As Object
    Public AlbumClipPicObject() As Object
    Public AlbumLineBalloonObject() As Object
    Public AlbumPolygonObject() As Object
    Public AlbumPoleObject() As Object
    Public AlbumGroupObject() As Object
    Public AlbumMeasureObject() As Object
    Public AlbumLeadObject() As Object
#End Region

#Region "アルバムカット＆ペースト用変数"
    Public AlbumAddLineObject() As Object
    Public CutAlbumThumbBitmap As Integer
    Public CutPicSizeRate As EnumPicSizeRate
    Public CutPicAlignH As mObjectCommon.nAlignH
    Public CutPicAlignV As mObjectCommon.nAlignV
    ''' <summary>
    ''' AlbumPicInfo is a Structure, so assigning an element of m_AlbumPicInfo to CutAlbumPicInfo
    ''' copies its fields, including the nested TagIndexInfo. Later edits to that element do not
    ''' reach the copy, and the reverse also holds.
    ''' </summary>
    Public CutAlbumPicInfo As AlbumPicInfo
#End Region

    Public MamezuShowArray() As Boolean
    Public MamezuPicArray() As String
    Public MamezuSizeArray() As EnumMamezuSize
    Public tmCutPicInfo As StructPicInfo
    ''' <summary>
    ''' There is one PageInfo per album page, indexed by page number from 1. The helpers below read
    ''' element 0 only when GetAddKosu clamps a page number of 0 or less.
    ''' </summary>
    Public tmPageInfo() As PageInfo
    Public LayoutStyle As Integer
    Public m_FlagYohakuShow As Boolean
    Public m_FlagKeisenShow As Boolean
    Public m_FlagShowNumber As Boolean
    Public m_FlagTBSelect As Boolean
    Public m_FlagPosition As Integer
    Public m_TBSpace As Single
    Public m_LRSpace As Integer
    Public m_NumFontName As Integer
    Public m_NumFontSize As Integer
    Public LastPicNum As Integer
    Public m_MaxPicNum As Integer

    ''' <summary>
    ''' Each text kind is kept twice, as RTF markup and as plain text, in separate arrays. ReDim
    ''' Preserve on one array of a pair does not resize the other.
    ''' </summary>
    Public PicArray() As String
    Public RTFTitleArray() As String
    Public TitleArray() As String
    Public RTFCommentArray() As String
    Public CommentArray() As String
    Public RTFHeaderArray() As String
    Public HeaderArray() As String
    Public RTFFooterArray() As String
    Public FooterArray() As String
    Public m_FlagPicAdd As Boolean
    Public m_FlagPicSelected As Boolean
    Public m_FlagHeaderSelectedIndex As Integer
    Public m_FlagFooterSelectedIndex As Integer
    Public m_FlagPageSelected As Boolean
    Public m_FlagPicDragDrop As Boolean
    Public m_SelectedPicNum As Integer
    Public m_PicAddIndex As Integer
    Public m_PicAddPageNum As Integer
    Public PicNumStorage() As Integer
    Public m_ExPicW As Integer
    Public m_ExPicH As Integer
    Public m_SelectedTotalNum As Integer
    Public m_strMyDocumentsPath As String
    Public m_AlbumTempDataParentFolderPath As String
    Public m_DefaultAlbumTempDataParentFolderPath As String
    Public m_SaveFolderPath As String
    Public m_GetFocusPTCIndex As Integer
    Public m_AlbumSaveAs As Boolean
    Public m_AlbumFrameSaveAs As Boolean
    Public m_FlagGasituChange As Boolean
    Public m_FavoriteintKen As Integer
    Public m_FavoriteRealPath() As String
    Public m_FavoriteVirtualPath() As String
    Public m_FavoriteRegName() As String
    Public m_FlagFavoriteOnOff As Boolean
    Public m_FlagAlbumFavoriteOnOff As Boolean
    Public m_FlagShowFolder As Boolean
    Public m_FlagExifDataShow As Boolean
    Public m_FlagCommentKeisenDraw As Boolean
    Public m_FlagStepByStepInput As Boolean
    Public m_SelectedPageNum As Integer
    Public m_FlagExcelOpen As Boolean
    Public m_FlagSaveCover As Boolean
    Public m_FlagPageFolderExcelSave As Boolean
    Public m_FlagPageRollExcelSave As Boolean
    ''' <summary>
    ''' These conversion factors are 0 until assigned, and any conversion through them before that
    ''' yields 0. UpdateStatus, for one, reads CPointToPixelY to size its font.
    ''' </summary>
    Public CPixelToMillX As Single
    Public CPixelToMillY As Single
    Public CMillToPixelX As Single
    Public CMillToPixelY As Single
    Public CMillToTwipX As Single
    Public CMillToTwipY As Single
    Public CPointToTwip As Single
    Public CMillToPointX As Single
    Public AlbumPicWidthL As Single
    Public AlbumPicWidthR As Single
    Public CPixelToPointX As Single
    Public CPixelToPointY As Single
    Public CPointToPixelX As Single
    Public CPointToPixelY As Single
    Public CPointToMillX As Single
    Public CPointToMillY As Single
    Public CPixelToTwipX As Single
    Public CPixelToTwipY As Single
    Public m_AlbumLineColorIndex As Integer
    Public m_AlbumFontColorIndex As Integer
    Public m_CommentStrMaxLength As Integer
    Public m_FlagCommentAlign As Boolean
    Public m_FlagSettingDialog As EnumSettingDialogFrom
    Public m_ExcelVersion As EnumExcelVersion
    Public m_PHFTCSelect As EnumPHFTC
    Public m_HFTCSelLength As Integer
    Public LayoutSettingChangeFromWhere As EnumLayoutSettingChangeFromWhere
    Public m_Flag_Thumb_Or_Album As PicFromWhere
    Public m_ExifFileName As String
    Public FlagOSVersion As Integer
    ''' <summary>
    ''' Open and save results reuse the numbers 0, 1 and 2, so a caller has to know which operation
    ''' produced a value. The value 2 means no operation for an open but cancel for a save.
    ''' </summary>
    Public Const FILEOPENERROR As Integer = 0
    Public Const FILEOPENSUCCESS As Integer = 1
    Public Const FILEOPENNOOPERATION As Integer = 2
    Public Const FILESAVEERROR As Integer = 0
    Public Const FILESAVESUCCESS As Integer = 1
    Public Const FILESAVECANCEL As Integer = 2
    Public CoverTitleIndex As Integer
    Public CoverTitleCandidates() As String
    Public CoverItemCandidates() As String
    Public CoverOuterLineIndex As Integer
    Public CoverOuterLineBoldIndex As Integer
    Public CoverTitleFontNameIndex As Integer
    Public CoverTitleFontSizeIndex As Integer
    Public CoverTitleFontBoldIndex As Integer
    Public CoverTitleUnderLineIndex As Integer
    Public CoverItemFontNameIndex As Integer
    Public CoverItemFontSizeIndex As Integer
    Public CoverItemFontBoldIndex As Integer
    Public CoverItemAlignIndex As Integer
    Public CoverItemWidthIndex As Integer
    Public CoverItemUnderLineIndex As Integer
    Public CoverContentsFontNameIndex As Integer
    Public CoverContentsFontSizeIndex As Integer
    Public CoverContentsFontBoldIndex As Integer
    Public CoverContentsAlignIndex As Integer
    Public CoverContentsWidthIndex As Integer
    Public CoverContentsUnderLineIndex As Integer
    Public FlagCoverPrintOrientation As Integer
    Public emDisplayTool As DisplayTool
    Public emDisplayPic As DisplayPic
    Public empicStatusFrom As picStatusFrom
    Public m_FlagDisplayAllPic As Boolean
    Public DragCopyCursor As Cursor
    Public picMOVE4WAY As Cursor
    Public m_ColorSelect As EnumColorSelect
    Public m_FlagNewFolderMake As Boolean
    Public m_FlagShowPicNumOnOff As Boolean
    Public m_FlagMessagefrm As MessageFrom
    Public m_FlagThumbNailFormActivate As Boolean
    Public RGBGrayColor As Integer
    ''' <summary>
    ''' RegWordKind (6) equals the six columns, 0 to 5, of RegWordArray and the six entries of
    ''' m_RegWordGroupName and m_FlagGroupListShow. RegWordNum (20) is the row upper bound, giving
    ''' 21 rows (0 to 20) because VB bounds are inclusive.
    ''' </summary>
    Public Const RegWordKind As Integer = 6
    Public Const m_OldRegWordNum As Integer = 15
    Public Const RegWordNum As Integer = 20
    Public m_RegWordTabTC As Integer
    Public m_RegWordTabHF As Integer
    Public m_FlagAngleWise As Boolean
    Public m_sngRotateAngle As Single
    Public m_FlagUseCatalog As Boolean
    Public m_FlagPrintQualitySave As Boolean

#Region "設定ファイルからのソート方法読み込み用変数"
    ''' <summary>
    ''' As the region title says, these hold the sort method and order read from the settings file.
    ''' m_SortMethodType and m_FlagSortOrder below are separate variables, so assigning one pair
    ''' leaves the other unchanged.
    ''' </summary>
    Public OrgSortMethodType As EnumSortMethod
    Public OrgFlagSortOrder As Boolean
#End Region

    Public m_SortMethodType As EnumSortMethod
    Public m_FlagSortOrder As Boolean
    Public ExPichBitmap() As ExPichBitmapInfo
    Public TVBackColor As Integer
    Public m_CPSelection As EnumSheet
    Public m_FlagDPINoticeShow As Boolean
    Public m_FlagWow64bit As Boolean
    Public m_FlagAllCtrlFormatChange As Boolean
    Public m_HowToThumbNailPrint As ThumbNailPrintPiecies

#Region "アルバム出力写真のリサイズ設定"
    Public m_AlbumThumbBitmap() As AlbumThumbBitmap
    Public m_AlbumResizeSetting As UnitedResizeSetting
#End Region

    Public m_AlbumResizeAuto_UserSetting As EnumAlbumResizeMethod
    Public m_AlbumResizeAutoSetting As ResizeSetting
    Public m_AlbumResizeUserSetting As ResizeSetting
    Public m_AlbumResizeStandardSetting As ResizeSetting
    Public m_PicQualityIndex As Integer
    Public m_CommonUnitedResizeSetting As UnitedResizeSetting
    Public m_FlagPicResize As Boolean
    Public m_ThumbNailResizeSetting As ThumbNailResizeSetting
    Public m_ResizeFiles() As String
    Public ResizeSettingFrom As EnumResizeSettingFrom
    Public m_FlagDoAlbumBackUp As Boolean
    Public m_BackUpIntervalIndex As Integer
    Public m_PageMoveInfo As PageMoveInfo
    Public m_ThumbNailMode As EnumThumbNailMode
    Public OrgThumbNailMode As EnumThumbNailMode
    Public m_FlagExcludeFromResize As Boolean
    Public m_strExcludePrefix As String
    Public m_ExcludeFolderNum As Integer
    Public m_FlagBootCheckUpDate As Boolean
    Public m_FlagNoticeAfter As Boolean
    Public m_FlagSaveExif As Boolean
    Public m_FlagSaveExifThumbnail As Boolean
    Public m_FolderTreeErrorLogFileExists As Boolean
    Public m_FlagPageSlideBarShow As Boolean
    Public m_FlagPageViewShow As Boolean
    Public m_strExcelPageRange As String
    Public m_FlagColStyle As EnumColStyle
    Public m_FlagDisplayStyle As EnumDisplayStyle
    Public m_SearchResult As SearchInfo
    Public m_Col1TitleWidth As Integer
    Public m_Col1CommentWidth As Integer
    Public m_Col3TitleWidth As Integer
    Public m_Col3CommentWidth As Integer
    Public m_Col5TitleWidth As Integer
    Public m_Col5CommentWidth As Integer
    Public m_AlbumThumbNailSize As EnumAlbumThumbNailSize
    Public m_ColPageLayoutNameWidth As Integer
    Public m_frmRegWordListLeft As Integer
    Public m_frmRegWordListTop As Integer
    Public m_frmRegWordListWidth As Integer
    Public m_frmRegWordListHeight As Integer
    Public m_frmRegWordListWindowState As FormWindowState
    Public m_FlagDoExploreLikeSort As Boolean
    Public m_PoleKind As EnumPoleKind
    Public m_AlbumExtractSaveFolderPath As String
    Public m_AlbumExtractSaveTarget As EnumAlbumExtractSaveTarget
    Public m_AlbumExtractSaveSize As EnumAlbumExtractSaveSize
    Public m_AlbumExtractSaveQuality As Integer
    Public m_AlbumExtractSubSampling As EnumSubSampling
    Public m_SubSampling As EnumSubSampling
    Public m_SaveQuality As Integer

    ''' <summary>
    ''' Each window's saved state, position and size are stored as separate fields rather than a
    ''' Rectangle. The state uses FormWindowState, whose default value 0 is Normal, so a window with
    ''' no saved state reads back as Normal.
    ''' </summary>
    Public m_ThumbnailWindowState As FormWindowState
    Public m_ThumbnailLeft As Integer
    Public m_ThumbnailTop As Integer
    Public m_ThumbnailWidth As Integer
    Public m_ThumbnailHeight As Integer

    Public m_ImageViewWindowState As FormWindowState
    Public m_ImageViewLeft As Integer
    Public m_ImageViewTop As Integer
    Public m_ImageViewWidth As Integer
    Public m_ImageViewHeight As Integer

    Public m_CommentInfoWindowState As FormWindowState
    Public m_CommentInfoWidth As Integer
    Public m_CommentInfoHeight As Integer
    Public m_CommentInfoLeft As Integer
    Public m_CommentInfoTop As Integer

    Public m_frmAlbumWindowState As FormWindowState
    Public m_frmAlbumWidth As Integer
    Public m_frmAlbumHeight As Integer
    Public m_frmAlbumLeft As Integer
    Public m_frmAlbumTop As Integer
    Public m_frmAlbumThumbNailWindowState As FormWindowState
    Public m_frmAlbumThumbNailWidth As Integer
    Public m_frmAlbumThumbNailHeight As Integer
    Public m_frmAlbumThumbNailLeft As Integer
    Public m_frmAlbumThumbNailTop As Integer
    Public m_frmThumbNailReNameWindowState As FormWindowState
    Public m_frmThumbNailReNameWidth As Integer
    Public m_frmThumbNailReNameHeight As Integer
    Public m_frmThumbNailReNameLeft As Integer
    Public m_frmThumbNailReNameTop As Integer
    Public m_frmExifShowWindowState As FormWindowState
    Public m_frmExifShowWidth As Integer
    Public m_frmExifShowHeight As Integer
    Public m_frmExifShowLeft As Integer
    Public m_frmExifShowTop As Integer
    Public m_frmGPSAddLeft As Integer
    Public m_frmGPSAddTop As Integer
    Public m_LayoutSettingWindowState As FormWindowState
    Public m_LayoutSettingWidth As Integer
    Public m_LayoutSettingHeight As Integer
    Public m_LayoutSettingLeft As Integer
    Public m_LayoutSettingTop As Integer
    Public m_frmMakePanoramaWindowState As FormWindowState
    Public m_frmMakePanoramaWidth As Integer
    Public m_frmMakePanoramaHeight As Integer
    Public m_frmMakePanoramaLeft As Integer
    Public m_frmMakePanoramaTop As Integer
    Public m_frmPanoramaPreviewWindowState As FormWindowState
    Public m_frmPanoramaPreviewWidth As Integer
    Public m_frmPanoramaPreviewHeight As Integer
    Public m_frmPanoramaPreviewLeft As Integer
    Public m_frmPanoramaPreviewTop As Integer
    Public m_frmPanoramaSaveWindowState As FormWindowState
    Public m_frmPanoramaSaveWidth As Integer
    Public m_frmPanoramaSaveHeight As Integer
    Public m_frmPanoramaSaveLeft As Integer
    Public m_frmPanoramaSaveTop As Integer
    Public m_frmBKBoardSettingLeft As Integer
    Public m_frmBKBoardSettingTop As Integer
    Public m_frmBKBoardSettingWidth As Integer
    Public m_frmBKBoardSettingHeight As Integer
    Public m_frmBKBoardSettingWindowState As FormWindowState
    Public m_frmBKBoardAutoShapeLeft As Integer
    Public m_frmBKBoardAutoShapeTop As Integer
    Public m_frmBKBoardAutoShapeWidth As Integer
    Public m_frmBKBoardAutoShapeHeight As Integer
    Public m_frmBKBoardAutoShapeWindowState As FormWindowState
    Public m_frmObjectFormatLeft As Integer
    Public m_frmObjectFormatTop As Integer
    Public m_frmHeaderEditLeft As Integer
    Public m_frmHeaderEditTop As Integer
    Public m_frmFooterEditLeft As Integer
    Public m_frmFooterEditTop As Integer
    Public m_frmAlbumPreviewLeft As Integer
    Public m_frmAlbumPreviewTop As Integer
    Public m_frmRegWordLeft As Integer
    Public m_frmRegWordTop As Integer
    Public m_frmCoverItemEditTop As Integer
    Public m_frmCoverItemEditLeft As Integer
    Public m_frmCoverItemChangeTop As Integer
    Public m_frmCoverItemChangeLeft As Integer
    Public m_frmCoverItemAddOrInsertTop As Integer
    Public m_frmCoverItemAddOrInsertLeft As Integer
    Public m_frmCoverLeft As Integer
    Public m_frmCoverTop As Integer
    Public m_ImageViewExifShow As Boolean

    ''' <summary>
    ''' Arrays are reference types. Assigning HeaderArray to m_ReserveHeaderArray makes both names
    ''' share one array, and later edits show through both; Clone gives an independent copy.
    ''' </summary>
    Public m_ReserveRTFHeaderArray() As String
    Public m_ReserveHeaderArray() As String
    Public m_ReserveRTFFooterArray() As String
    Public m_ReserveFooterArray() As String
    Public m_FlagDragDropPos As Boolean
    Public m_PicMovePos As EnumPicMovePos
    Public m_SortInfo As SortInfo
    Public m_FlagThumbAddedTempMarker As Boolean
    Public m_PreviewAlbumFolderPath As String
    Public m_GroupTarget As EnumGroupTarget
    Public m_OutPutTarget As EnumOutPut
    Public m_ExcelgroupSaveSelect As EnumExcelGroupSaveSelect
    Public m_FlagPageNumSequence As Boolean
    Public m_GroupTitleFormatSetting As GroupTitle
    Public m_GroupCopyDestIndex As Integer
    Public m_SelectedGroupName() As String
    Public m_GroupTabOutPut() As Boolean
    Public m_FlagFirstTimePrint As Boolean
    Public m_GroupOperation As EnumGroupOperation
    Public m_FlagPicAutoRotation As Boolean
    Public m_FlagThumbNailAutoRotation As Boolean
    Public m_FlagUseExifPic As Boolean
    Public m_AlbumPicInfo() As AlbumPicInfo

#Region "アルバム表示用データ取得位置保存"
    Public m_IndexFontName As Integer
    Public m_IndexFontBold As Boolean
    Public m_IndexFontSize As Integer
    Public m_IndexFontColorIndex As Integer
#End Region

    Public m_TagColor As EnumTagColor
    Public m_TagKind As EnumTagKind

#Region "サムネイルリネーム"
    Public m_FlagThumbNailReNamePreview As Boolean
    Public m_FlagThumbNailReNameResetEnable As Boolean
    Public m_FlagExcludePicReName As Boolean
    Public m_ReNameFileSelect As EnumReNameFileSelect
#End Region

    ''' <summary>
    ''' This ArrayList is Nothing until it is created. GetUboundArrayList returns -1 for it in that
    ''' state, where reading Count directly would throw.
    ''' </summary>
    Public m_ReNamedFileName As ArrayList
    Public m_ToolBarSize As EnumToolBarSize
    Public m_FlagLastAlbumMode As Boolean
    Public m_FlagLastThumbNailMode As Boolean
    Public m_FlagLastLayoutType As Boolean
    Public m_FlagLastThumbNailSize As Boolean
    Public m_FlagTCAlternated As Boolean
    Public m_FlagExcludePicNum As Boolean
    ''' <summary>
    ''' m_SortInfo uses the program's own EnumSortOrder, with ascending 0 and descending 1.
    ''' m_SorterInfo uses SortOrder from Windows Forms, where None is 0, Ascending is 1 and
    ''' Descending is 2, so the numbers of the two do not line up.
    ''' </summary>
    Public m_SorterInfo As SorterInfo
    Public m_KeyValues As Keys
    Public m_ThumbnailFolderTreeStartFolderInfo As FolderTreeInfo
    Public m_ExcelAlphaBlend As Single
    Public Const m_ControlPosDiff As Integer = 1
    Public Const m_ControlSizeDiff As Integer = 5
    Public m_ExcelWidthCorrectRatioX As Single
    Public m_ExcelWidthCorrectRatioY As Single
    Public m_FlagGroupTitleShowNum As Boolean
    Public m_BackUpMethod As EnumBackUpMethod
    Public m_FullBackUpFolderPath As String
    Public m_FlagDoFullBackUp As Boolean
    Public m_SlideShowKind As EnumSlideShowKind
    Public m_SavedDPI As Single
    Public m_PresentDPI As Single
    Public m_DesignatedAlbumDataFolderPath As String
    Public m_strErrorMessage As String
    Public m_FlagEllipseSameWidthHeight As Boolean
    Public m_ThumbnailScrollRows As Integer
    Public m_FlagPicScaleWheelDirection As Boolean
    Public m_FlagPageMoveWheelDirection As Boolean
    Public m_ThumbNailWheel As EnumWheelKind
    Public m_ImageViewWheel As EnumWheelKind
    Public m_ImageViewCtrlWheel As EnumWheelKind
    Public m_CommentInfoWheel As EnumWheelKind
    Public m_CommentInfoCtrlWheel As EnumWheelKind
    Public m_AlbumWheel As EnumWheelKind
    Public m_AlbumCtrlWheel As EnumWheelKind
    Public m_AlbumShiftWheel As EnumWheelKind
    Public m_AlbumTemplateFolderPath As String
    Public m_AlbumTemplateVirtualFolderPath As String
    Public m_TextSaveForAlbumTemplate As TextSaveForAlbumTemplate
    Public m_PicSizeUnit As EnumPicSizeUnit
    Public m_SeparatorColor As Color
    Public m_FillBorderOption As FillBorderOption
    Public m_frmFillBorderOptionLeft As Integer
    Public m_frmFillBorderOptionTop As Integer
    Public m_LayoutChangeKind As EnumLayoutChangeKind
    Public m_PanoramaThumbNailIndex As Integer
    Public m_FlagCheckPicAddedOnChangeGroup As Boolean
    Public m_FlagCheckPicAddedOnReadAlbum As Boolean
    Public m_SettingFileReadWrite As EnumSettingFileReadWrite

    Public HeaderLogoFolder As String
    Public FooterLogoFolder As String
    Public RegHeaderLogoFolder As String
    Public RegFooterLogoFolder As String

    Public m_HeaderFooterLogoInfo As HeaderFooterLogoInfo
    Public m_OldPHFTCSelect As EnumPHFTC
    Public m_OldFlagHeaderSelectedIndex As Integer
    Public m_OldFlagFooterSelectedIndex As Integer
    Public m_FlagLogoApply As Boolean
    Public m_FlagNaviShow As Boolean
    Public m_FlagCommentInfoShowTopMost As Boolean
    Public m_MozaicSize As Integer
    Public m_BlurZone As Integer
    Public m_DPIX As Integer
    Public m_FlagShowAlbumDataNumOnOff As Boolean
    Public m_FlagExcelSaveAsJPEG As Boolean
    Public m_FlagThumbNailPrintYOHAKU As EnumThumbNailPrintYOHAKU
    Public m_PicNumUserFormatArrayRecentIndex As Integer
    Public m_Sky_eyeInstallInfo As Sky_eyeInstallInfo

#Region "画面分割対応"
    Public m_Splitter7Panel2Height As Integer
    Public m_FlagSplit7Panel2Minimized As Boolean
#End Region

    Public m_frmBKBoardSettingLoad As Boolean

    Public PhotomasterInfoKind As EnumPhotomasterInfoKind

    Public PrinterDeviceName As String
    Public m_FlagDraw As Boolean
    Public m_FlagPageFolder As Boolean
    Public m_FlagPageRoll As Boolean
    Public m_FlagPrintFolderSelect As Boolean
    Public m_FlagCoverPreview As Boolean
    Public m_FlagShowCover As Boolean
    Public m_FlagShowGroupTitle As Boolean
    Public m_MaxMamezuNum As Integer

    Public m_AlbumDataFolderPath As String
    Public m_AlbumDataParentFolderPath As String

    Public m_ReturnDialog As DialogResult
    Public m_Flag続行 As Boolean
    Public m_TargetAlbumExt As String
    Public m_strData() As String
    Public Const m_OlderVersion As String = "ProVer2.11.28"
    Public Const m_LaterVersion As String = "ProVer3.01.23"
    Public m_TargetDataVersion As String

#Region "ロゴエディタ用定数"
    Public Const m_MaxLogoHeight As Integer = 30 'mm
    Public Const m_MinLogoHeight As Integer = 2 'mm

#End Region

    Public Const m_strRegged As String = "登録状況： 登録済"
    Public Const m_strUnRegged As String = "登録状況： 未登録"

    Public Const m_FolderNumLimit As Integer = 2000
    Public Const m_MarginWidth As Integer = 30
    Public Const m_NoPallet As Integer = 16

    Public Const m_AlbumCatalogFileName As String = "Catalog.phm"

    Public Const m_BottomBT As Integer = 1
    Public Const m_StatusPercentRatio As Single = 100

    Public Const m_FolderTreeErrorLogFileName As String = "FolderTreeErrorLog.txt"
    Public Const m_frmSplashErrorLogFileName As String = "frmSplashErrorLog.txt"
    Public Const m_ReNameInfoFileName As String = "RenameInfoFile.ini"
    Public Const m_OptionFileName As String = "Option.ini"
    Public Const m_CoverItemUB As Integer = 9
    Public Const m_MamezuBKBoardFileName As String = "Photomas電子黒板.emf"
    Public Const m_InitialInfoFileName As String = "InitialInfo.ini"
    Public Const m_InitialSplitter7Distance As Integer = 170
    Public Const m_RecentFolderFileName As String = "RecentFolder.ini"
    Public Const m_PhotomasterInfoTitleHeader As String = "1.タイトル"
    Public Const m_PhotomasterInfoServiceStartHeader As String = "2.提供日(開始)"
    Public Const m_PhotomasterInfoServiceEndHeader As String = "3.提供日(終了)"
    Public Const m_PhotomasterInfoPriorityHeader As String = "4.重要度"
    Public Const m_PhotomasterInfoContentsHeader As String = "5.内容"
    Public Const m_PhotomasterInfoFileDownLoadURL As String = "http://www.vendor.example/software/photomaster2/downloadfiles/photomastinfo.txt"
    Public Const m_BackUpPicInfoFileName As String = "backuppicinfo.dat"
    Public Const m_MaxChangeIndex As Integer = 6
    Public Const m_ChangeRate As Single = 1.3F

    Public Const PhotomasTitle As String = "アルバムデータコンバータ"
    Public Const m_OptionLimitMsg As String = "　【オプション未購入のため機能制限中】"
    Public Const AcceptedMsg As String = "既に認証済です。災害写真作成支援の全機能が使用可能です。"

#Region "アルバム定数群"
    Public Const m_InValidIndex As Integer = 10000
    Public Const m_FullBackUpFolderName As String = "AlbumBackUpData"
    Public Const m_PageVScrollValue As Single = 50
#End Region

    Public Const m_AlbumTemplateName As String = "アルバムテンプレート(既定)"
    ''' <summary>
    ''' Each template extension is the matching album extension with a t appended: .alm pairs with
    ''' .almt, and .alb with .albt.
    ''' </summary>
    Public Const m_AlbumExt As String = ".alm"
    Public Const m_AlbumTemplateExt As String = ".almt"
    Public Const m_AlbumDataExt As String = ".alb"
    Public Const m_AlbumTemplateDataExt As String = ".albt"

    Public Const FICC_RGB As Integer = 0
    Public Const FICC_RED As Integer = 1
    Public Const FICC_GREEN As Integer = 2
    Public Const FICC_BLUE As Integer = 3
    Public Const FICC_CYAN As Integer = 10
    Public Const FICC_MAGENTA As Integer = 11
    Public Const FICC_YELLOW As Integer = 12

    ''' <summary>
    ''' Declares the ANSI entry point GetWindowLongA. nIndex takes the GWL_nIndex values below, and
    ''' both the window handle and the result travel as 32-bit Integer.
    ''' </summary>
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As GWL_nIndex) As Integer

    ''' <summary>
    ''' VB array bounds are inclusive, so sBP0(3) holds four values and sTree1(4) holds five. Each s
    ''' array has a ps array of the same shape below it, and PicSheetNum(4) likewise has five
    ''' entries.
    ''' </summary>
    Public sBP0(3) As Single
    Public sTree1(4) As Single
    Public sTree2(4) As Single
    Public sOptWH(3) As Boolean
    Public psBP0(3) As Single
    Public psTree1(4) As Single
    Public psTree2(4) As Single
    Public psOptWH(3) As Boolean
    Public sFavorite(1) As Single
    Public psFavorite(1) As Single

    Public m_FlagRecycleBin As Boolean = False
    Public m_FlagTVSelected As Boolean = False

    ''' <summary>
    ''' A bound of 9 gives ten entries, indices 0 to 9. That is the same count as tmStyle's last
    ''' dimension, tmNumberInfomation and m_PicNumUserFormatArray.
    ''' </summary>
    Public Lmargin(9) As Integer
    Public Rmargin(9) As Integer
    Public Umargin(9) As Integer
    Public Dmargin(9) As Integer
    Public tmLayoutName(3, 5, 9) As String
    ''' <summary>
    ''' Indexed as (layout style, sheet number, paper) from a PageInfo. The bounds 3, 5 and 9 give 4
    ''' × 6 × 10 = 240 styles, and tmLayoutName has the same shape.
    ''' </summary>
    Public tmStyle(3, 5, 9) As StyleInfo
    Public PicSheetNum(4) As Integer
    Public tmNumberInfomation(9) As NumberInformation
    Public m_UserPaperName As String = ""
    ''' <summary>
    ''' m_CoverItemUB (9) is the upper bound of these three arrays, so each holds ten entries, 0 to
    ''' 9, and changing that constant resizes all three together.
    ''' </summary>
    Public FlagCoverShowCheck(m_CoverItemUB) As Boolean
    Public CoverItemIndex(m_CoverItemUB) As Integer
    Public CoverContents(m_CoverItemUB) As String
    Public RegWordArray(RegWordNum, 5) As String
    Public m_RegWordGroupName(5) As String
    Public m_FlagGroupListShow(5) As Boolean
    Public m_FlagThumbNailPicDragDrop As Boolean = False
    Public m_FlagOtherAppDragDrop As Boolean = False
    Public FlagPrintPreviewFormShown As Boolean = False
    Public m_PictureFirstAdd As Boolean = False
    Public m_UpDateCheckTime As Date = DateSerial(1, 1, 1)
    Public m_FlagThumbViewOnOff As Boolean = False
    Public m_WhatPicToFit As EnumWhatPicToFit = EnumWhatPicToFit.MM_ThisPic
    Public m_HowPicToFit As EnumHowPicToFit = EnumHowPicToFit.MM_SideCut
    Public UserPaperPrinterDeviceName As String = ""
    Public m_DefaultUserPaperName As String = ""
    Public m_AlbumAddWhere As EnumAlbumAdd = EnumAlbumAdd.MM_Backward
    ''' <summary>
    ''' As a numeric format string, "#" writes the digits with no padding or separators, so 12 gives
    ''' "12".
    ''' </summary>
    Public m_PageNumFormat As String = "#"
    Public m_PageStartNum As Integer = 1
    Public m_PoleLength As EnumPoleLength = EnumPoleLength.MM_2mm
    Public m_PoleLinkSelect As EnumPoleLinkSelect = EnumPoleLinkSelect.MM_SingleLinkPole
    Public m_FlagWriteOptionFile As Boolean = True
    Public m_FlagErrorRaised As Boolean = False
    Public m_Flag_now_nc_activing As Boolean = False
    Public m_PicFromWhere As EnumPicFromWhere = EnumPicFromWhere.MM_TempFolder
    Public m_FlagGroupNameOrderInitialize As Boolean = True
    Public m_MainFormShow As Boolean = False
    Public m_ThumbNailPrintBusy As Boolean = False
    Public m_ListColWidth(3) As Integer
    Public m_CatalogModeColWidth2Def(5) As Integer
    Public m_IndexSize As EnumIndexSize = EnumIndexSize.MM_Standard
    Public m_IndexContents As EnumIndexContents = EnumIndexContents.MM_Page
    Public m_FlagPrintTag As Boolean = False
    Public m_ReNameColumnWidth(5) As Integer
    Public m_GPSDeleteTarget As EnumGPSDeleteTarget = EnumGPSDeleteTarget.MM_ThisPic
    Public m_FlagWordWrap As Boolean = False
    Public m_SlideShowInterval As Single = 2000
    Public m_TargetAlbumData As EnumTargetAlbumData = EnumTargetAlbumData.MM_ThisAlbumData
    Public m_AlbumPicSize As EnumAlbumPicSize = EnumAlbumPicSize.MM_SmallSize
    Public m_FlagAlbumPicMozaic As Boolean = False
    Public m_AlbumDataKind As EnumAlbumDataKind = EnumAlbumDataKind.MM_AlbumData
    Public m_FlagAlbumSaveOrOpenBusy As Boolean = False
    Public m_LogoSettingKind As EnumLogoSettingKind = EnumLogoSettingKind.MM_None
    Public m_RegHeaderLogoKind As EnumRegLogoKind = EnumRegLogoKind.MM_OwnRegLogo
    Public m_RegFooterLogoKind As EnumRegLogoKind = EnumRegLogoKind.MM_OwnRegLogo
    Public m_FlagAlbumFolderSearch As Boolean = True
    Public m_PicNumUserFormatArray(9) As String
    Public m_FlagAlbumDirty As Boolean = False
    Public m_FlagReDoUnDoSetted As Boolean = False

    ''' <summary>
    ''' Paints an etched frame around tmpGroupBox on g and leaves a gap for the caption. No caption
    ''' text is drawn here.
    ''' </summary>
    Public Sub GroupBoxDraw3DStyle(ByVal tmpGroupBox As GroupBox, ByVal g As Graphics)
        ' The caption is measured with the group box's own font, so the gap and the frame line fit
        ' the text as the control sizes it.
        Dim textSize As SizeF = g.MeasureString(tmpGroupBox.Text, tmpGroupBox.Font)
        Dim borderTop As Integer
        ' With a caption, the frame's top edge sits at half the text height, so the line meets the
        ' caption at mid-height; text 14 pixels high puts the line at y = 7. Without a caption the
        ' line sits 5 pixels down.
        If tmpGroupBox.Text <> String.Empty Then
            borderTop = CInt(textSize.Height / 2)
        Else
            borderTop = 5
        End If
        With g
            ' Removing the caption rectangle from the clip region keeps DrawBorder3D from painting
            ' through the text area. The rectangle starts at x = 5 and is as wide and as high as
            ' the measured caption. The exclusion stays on g after this method returns, so later
            ' drawing on the same g is clipped the same way.
            .ExcludeClip(New Rectangle(5, 0, CInt(textSize.Width), CInt(textSize.Height)))
        End With
        ' The etched border spans the full width and runs from borderTop to the bottom edge, so
        ' its height is the box height minus that offset.
        ControlPaint.DrawBorder3D(g, 0, borderTop, tmpGroupBox.Width, tmpGroupBox.Height - borderTop, Border3DStyle.Etched)
    End Sub

    Public Function GetSettingFileFolderPath() As String
        Dim settingPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' A separator is added only when the special folder path lacks a trailing one, so that
        ' join always has exactly one separator.
        If settingPath.Substring(settingPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            settingPath &= m_strPathSeparatorChar
        End If
        ' The two fixed folder names are appended with no trailing separator, so callers add one
        ' before a file name. Nothing here creates the folder or checks that it exists.
        settingPath = settingPath & "PhotomasterPro" & m_strPathSeparatorChar & "SettingPro"
        Return settingPath
    End Function

    ''' <summary>
    ''' Clamps a page number into tmPageInfo's index range: values below 0 give 0, and values above
    ''' the upper bound give the upper bound. With elements 0 to 2, page 5 becomes 2 and page -1
    ''' becomes 0.
    ''' </summary>
    Private Function GetOnCaseOfInvalidPageNum(ByVal PageNum As Integer) As Integer
        If PageNum < 0 Then
            Return 0
        End If
        If PageNum > GetUbound(tmPageInfo, 0) Then
            Return GetUbound(tmPageInfo, 0)
        End If
        Return PageNum
    End Function

    ''' <summary>
    ''' Finds the page holding picture number tmpPicNum, counted from 1, by adding page capacities
    ''' until the running total reaches it. The example used here has two pages holding 6 and 4
    ''' pictures, tmPageInfo elements 0 to 2, and m_TotalpageNum 2. Picture 7 sees totals 6 then 10,
    ''' so it is on page 2. Picture 13 passes both pages at 10, then gains 4 per extra page and
    ''' reaches 14 on page 3. Picture 16 needs a total of 18 and lands on page 4.
    ''' </summary>
    Public Function GetPicPageNum(ByVal tmpPicNum As Integer) As Integer
        Dim resultPage As Integer
        ' Picture 0 returns page 1 without scanning. A negative number also ends on page 1,
        ' because the first page's total already reaches it.
        If tmpPicNum = 0 Then
            resultPage = 1
        Else
            Try
                Dim i As Integer, kosu As Integer, pageNum As Integer
                Dim totalKosu As Integer = 0
                pageNum = 1
                For i = 1 To m_TotalpageNum
                    ' Page numbers past the end of tmPageInfo are skipped without advancing
                    ' pageNum, so only recorded pages count toward the running total.
                    If GetUbound(tmPageInfo, 0) >= i Then
                        With tmPageInfo(i)
                            ' A page's capacity is the product of its style's tmTatenum and
                            ' tmYokonum, so values of 3 and 2 give 6 pictures.
                            kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                        End With
                        totalKosu += kosu
                        If totalKosu >= tmpPicNum Then
                            Exit For
                        End If
                        pageNum += 1
                    End If
                Next
                ' i ends above m_TotalpageNum only when no counted page reached the picture. In
                ' that case extra pages are added with the capacity GetAddKosu gives for pageNum,
                ' which clamps to tmPageInfo's last element when pageNum is past it.
                If i > m_TotalpageNum Then
                    kosu = GetAddKosu(pageNum)
                    ' The capacity is fixed before this loop, so every extra page is assumed to
                    ' hold the same number of pictures as the first extra one.
                    Do
                        totalKosu += kosu
                        If totalKosu >= tmpPicNum Then
                            Exit Do
                        End If
                        pageNum += 1
                    Loop
                End If
                resultPage = pageNum
            Catch ex As Exception
            End Try
        End If
        ' If any lookup throws, for example because a PageInfo field lies outside tmStyle's
        ' bounds, the empty Catch leaves resultPage at its default of 0.
        Return resultPage
    End Function

    ''' <summary>
    ''' Returns the 1-based slot of a picture within its page by subtracting whole page capacities
    ''' from the picture number. In the GetPicPageNum example, picture 7 exceeds page 1's 6 and
    ''' leaves 1, which fits page 2, so the result is 1.
    ''' </summary>
    Public Function GetPicPos(ByVal tmpPicNum As Integer) As Integer
        Dim i As Integer
        Dim restNum As Integer = tmpPicNum
        Dim kosu As Integer
        For i = 1 To m_TotalpageNum
            If GetUbound(tmPageInfo, 0) >= i Then
                With tmPageInfo(i)
                    kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
                ' Leaving the loop here keeps i at or below m_TotalpageNum, so the wrap step after
                ' the loop is skipped and restNum is returned as it stands.
                If restNum <= kosu Then
                    Exit For
                End If
                restNum -= kosu
            End If
        Next
        ' For a picture beyond every counted page, the count left is split over further pages sized
        ' as GetPicPageNum sizes them. Picture 13 in the example returns 3, and picture 16 returns 2.
        If i > m_TotalpageNum Then
            kosu = GetAddKosu(i)
            ' Subtracting 1 before Mod and adding it back keeps slots in the range 1 to kosu
            ' instead of 0 to kosu - 1. With kosu 4, a remainder of 8 gives (7 Mod 4) + 1 = 4
            ' rather than 0.
            restNum = (restNum - 1) Mod kosu + 1
        End If
        Return restNum
    End Function

    ''' <summary>
    ''' Returns one page's capacity after clamping the page number into tmPageInfo's range. Pages
    ''' past the end take the last element's capacity, and numbers below 0 take element 0's. With
    ''' the example's elements 0 to 2, page 3 and page 9 both return page 2's capacity of 4.
    ''' </summary>
    Public Function GetAddKosu(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Dim kosu As Integer
        ' UBound counts dimensions from 1, so dimension 1 here is the same first dimension that
        ' GetUbound(tmPageInfo, 0) reads elsewhere in this module.
        If UBound(tmPageInfo, 1) >= PageNum Then
            With tmPageInfo(PageNum)
                kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
            End With
        Else
            With tmPageInfo(GetOnCaseOfInvalidPageNum(PageNum))
                kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
            End With
        End If
        Return kosu
    End Function

    ''' <summary>
    ''' Sums the capacities of pages 1 to PageNum, using GetAddKosu for pages past tmPageInfo's
    ''' upper bound. In the example, PageNum 4 gives 6 + 4 + 4 + 4 = 18, the same running total
    ''' GetPicPageNum reaches on page 4; PageNum 0 or below gives 0.
    ''' </summary>
    Public Function GetTotalKosu(ByVal PageNum As Integer) As Integer
        Dim totalKosu As Integer
        If PageNum <= 0 Then
            totalKosu = 0
        Else
            Dim i As Integer, kosu As Integer, sumKosu As Integer
            ' This reads UBound directly, so tmPageInfo must already be allocated whenever PageNum
            ' is positive. Unlike GetUbound, UBound does not turn Nothing into -1.
            Dim upperPage As Integer = UBound(tmPageInfo, 1)
            sumKosu = 0
            For i = 1 To PageNum
                If i <= upperPage Then
                    With tmPageInfo(i)
                        kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                    End With
                Else
                    kosu = GetAddKosu(i)
                End If
                sumKosu += kosu
            Next
            totalKosu = sumKosu
        End If
        Return totalKosu
    End Function

    ''' <summary>
    ''' Converts a Win32 COLORREF, laid out as &amp;H00BBGGRR, into a Color. VB's RGB(0, 0, 255) is
    ''' &amp;HFF0000 and comes back as pure blue.
    ''' </summary>
    Public Function ToColor(ByVal RGB As Integer) As Color
        Return ColorTranslator.FromWin32(RGB)
    End Function

    ''' <summary>
    ''' The reverse of ToColor: it packs red, green and blue into a COLORREF integer and drops the
    ''' alpha channel, so white becomes &amp;HFFFFFF.
    ''' </summary>
    Public Function FromColor(ByVal nColor As Color) As Integer
        Return ColorTranslator.ToWin32(nColor)
    End Function

    ''' <summary>
    ''' Returns the folder that contains strPath, or an empty string when the input is empty or any
    ''' step throws. In VB, Nothing compares equal to String.Empty, so a Nothing path also returns
    ''' an empty string.
    ''' </summary>
    Public Function GetParentFolderPath(ByVal strPath As String) As String
        Dim parentPath As String
        Try
            If strPath = String.Empty Then
                Return String.Empty
            End If
            ' The trailing separator is cut first because GetDirectoryName of a path ending in a
            ' separator returns that same folder. After the cut, both C:\a\b\ and C:\a\b give
            ' C:\a.
            If strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
                strPath = strPath.Substring(0, strPath.Length - 1)
            End If
            parentPath = System.IO.Path.GetDirectoryName(strPath)
        Catch ex As Exception
            parentPath = String.Empty
        End Try
        Return parentPath
    End Function

    ''' <summary>
    ''' Redraws pic as a progress bar for sngPercent, a fraction where 1 fills the full width, with
    ''' the rounded percentage centred in it. It also stores that percentage in
    ''' frmPicStatus.emPercent. The drawing goes through GDI on a Graphics from CreateGraphics, so
    ''' it lasts only until the control next repaints.
    ''' </summary>
    Public Sub UpdateStatus(ByVal pic As PictureBox, ByVal sngPercent As Single)
        Dim byteCount As Integer
        Dim gr As Graphics = pic.CreateGraphics()
        ' The back color is reset to white on every call, and the branch for zero or less later
        ' fills with this color.
        pic.BackColor = ToColor(RGB(255, 255, 255))
        Dim hBrush, hFont, hOldBrush, hOldFont, hOldPen, hPen, percent, textX, textY, hdc, picHeight As Integer
        Dim picWidth As Integer = pic.Width
        picHeight = pic.Height
        ' The fraction is scaled by m_StatusPercentRatio (100) and rounded by CInt. For example, 0.456
        ' gives CInt(45.6) = 46.
        percent = CInt(m_StatusPercentRatio * sngPercent)
        ' My.Forms.frmPicStatus refers to the form's default instance and creates it if none
        ' exists, so this assignment reaches that instance whether or not it is shown.
        My.Forms.frmPicStatus.emPercent = percent
        Dim strPercent As String = percent.ToString() & "%"
        ' This managed font is used only to measure the text for centring and is disposed at once.
        ' The text itself is drawn with the GDI font created below at the same 9-point size.
        Dim measureFont As New Font("ＭＳ Ｐゴシック", 9)
        Dim textSize As SizeF = gr.MeasureString(strPercent, measureFont)
        measureFont.Dispose()
        ' Centring example: in a 200 by 20 box, text measuring 30 by 12 starts at x = 85 and y =
        ' 4.
        textX = CInt((picWidth - textSize.Width) / 2)
        textY = CInt((picHeight - textSize.Height) / 2)
        ' Between GetHdc and ReleaseHdc the Graphics object must not be drawn on, which is why
        ' every drawing step in between goes through the GDI calls.
        hdc = CInt(gr.GetHdc())
        cAPIFunctions.SetROP2(hdc, 13)
        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_NULL, 1, RGB(0, 0, 255))
        hOldPen = cAPIFunctions.SelectObject(hdc, hPen)
        hBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        hOldBrush = cAPIFunctions.SelectObject(hdc, hBrush)
        ' This first rectangle paints the whole box with the white brush, covering the previous
        ' bar before the new text and bar are drawn.
        cAPIFunctions.RectangleEx(hdc, 0, 0, picWidth, picHeight)
        ' Each handle is swapped back out of the device context before DeleteObject, because a GDI
        ' object still selected into a DC should not be deleted. The same order repeats in every
        ' block below.
        cAPIFunctions.SelectObject(hdc, hOldBrush)
        cAPIFunctions.SelectObject(hdc, hOldPen)
        cAPIFunctions.DeleteObject(hBrush)
        cAPIFunctions.DeleteObject(hPen)
        ' TextOut is given a length counted in Shift_JIS bytes. The percent text is digits plus a
        ' percent sign at one byte each, so "46%" counts 3.
        byteCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strPercent)
        ' The GDI font height is 9 points converted through CPointToPixelY, so that factor must be
        ' set before this runs. At 1.333 pixels per point (96 DPI), the height is CInt(12.0) = 12
        ' pixels.
        hFont = cAPIFunctions.CreateFont(CInt(9 * CPointToPixelY), 0, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, "ＭＳ Ｐゴシック")
        hOldFont = cAPIFunctions.SelectObject(hdc, hFont)
        cAPIFunctions.TextOut(hdc, textX, textY, strPercent, byteCount)
        cAPIFunctions.SelectObject(hdc, hOldFont)
        cAPIFunctions.DeleteObject(hFont)
        ' Switching the mix mode before drawing the bar makes its fill combine with the pixels
        ' already there instead of replacing them. Because that mix maps distinct pixel colours to
        ' distinct results, the percentage text stays distinguishable where the bar covers it.
        cAPIFunctions.SetROP2(hdc, 10) ' R2_NOTXORPEN
        If sngPercent > 0 Then
            hBrush = cAPIFunctions.CreateSolidBrush(RGB(0, 0, 255))
            hOldBrush = cAPIFunctions.SelectObject(hdc, hBrush)
            hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_NULL, 1, RGB(0, 0, 255))
            hOldPen = cAPIFunctions.SelectObject(hdc, hPen)
            ' The bar width is the box width times the fraction, rounded by CInt, so 0.456 of 200
            ' pixels gives CInt(91.2) = 91.
            cAPIFunctions.RectangleEx(hdc, 0, 0, CInt(picWidth * sngPercent), picHeight)
            cAPIFunctions.SelectObject(hdc, hOldBrush)
            cAPIFunctions.SelectObject(hdc, hOldPen)
            cAPIFunctions.DeleteObject(hBrush)
            cAPIFunctions.DeleteObject(hPen)
        Else
            ' At zero or below no blue bar is drawn; instead the whole box is filled with a brush
            ' in the back color under the same mix mode.
            hBrush = cAPIFunctions.CreateSolidBrush(FromColor(pic.BackColor))
            hOldBrush = cAPIFunctions.SelectObject(hdc, hBrush)
            hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_NULL, 1, RGB(0, 0, 255))
            hOldPen = cAPIFunctions.SelectObject(hdc, hPen)
            cAPIFunctions.RectangleEx(hdc, 0, 0, picWidth, picHeight)
            cAPIFunctions.SelectObject(hdc, hOldBrush)
            cAPIFunctions.SelectObject(hdc, hOldPen)
            cAPIFunctions.DeleteObject(hBrush)
            cAPIFunctions.DeleteObject(hPen)
        End If
        ' The DC is released before the Graphics is disposed, because GetHdc and ReleaseHdc must
        ' pair on the same Graphics object.
        gr.ReleaseHdc()
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Compares FormName with the Name property of each open form, ignoring case, so a form is
    ''' found by its Name rather than its caption. Any exception, including one from a Nothing
    ''' FormName, makes the function return False.
    ''' </summary>
    Public Function IsFormShown(ByVal FormName As String) As Boolean
        Dim i As Integer
        Try
            ' Counting down from the last index needs no separate empty check: with no open forms,
            ' Count - 1 is -1 and the loop body never runs.
            For i = Application.OpenForms.Count - 1 To 0 Step -1
                If FormName.ToLower().Equals(Application.OpenForms(i).Name.ToLower()) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False for an empty path. It also returns False when anything throws, because exists
    ''' keeps its default of False. Nothing compares equal to String.Empty in VB, so a Nothing path
    ''' returns False as well.
    ''' </summary>
    Public Function DirectoryExists(ByVal sPath As String) As Boolean
        Dim exists As Boolean
        Try
            If sPath = String.Empty Then
                Return False
            End If
            If sPath.Length = 0 Then
                Return False
            End If
            ' The trailing separator is dropped before the check, so C:\a\ and C:\a give the same
            ' answer.
            If sPath.Substring(sPath.Length - 1, 1) = m_strPathSeparatorChar Then
                sPath = sPath.Substring(0, sPath.Length - 1)
            End If
            exists = System.IO.Directory.Exists(sPath)
        Catch ex As Exception
        End Try
        Return exists
    End Function

    ''' <summary>
    ''' Returns the highest index of one dimension, where Dimension counts from 0 as in
    ''' Array.GetLength, unlike VB's UBound, whose dimensions count from 1. For tmStyle(3, 5, 9),
    ''' dimension 2 gives 9. An array with no elements gives -1, and so does Nothing.
    ''' </summary>
    Public Function GetUbound(ByVal tmpArray As Array, Optional ByVal Dimension As Integer = 0) As Integer
        Dim upperBound As Integer
        Try
            If tmpArray Is Nothing Then
                Return -1
            End If
            upperBound = tmpArray.GetLength(Dimension) - 1
        Catch ex As Exception
        End Try
        Return upperBound
    End Function

    ''' <summary>
    ''' Follows GetUbound's convention for an ArrayList by returning Count - 1. An empty list and
    ''' Nothing both give -1, so a loop from 0 to the result runs zero times.
    ''' </summary>
    Public Function GetUboundArrayList(ByVal tmpArrayList As ArrayList) As Integer
        If tmpArrayList Is Nothing Then
            Return -1
        End If
        Return tmpArrayList.Count - 1
    End Function

    ''' <summary>
    ''' Reads the ProductName value from the Windows NT CurrentVersion key under HKEY_LOCAL_MACHINE,
    ''' opened read-only. It falls back to the Windows CurrentVersion key when the first key cannot
    ''' be opened. An empty string comes back only when neither key opens; if a key opens but has no
    ''' ProductName value, DirectCast of Nothing returns Nothing.
    ''' </summary>
    Public Function GetOSProductName() As String
        Dim productName As String
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", False)
        If regKey Is Nothing Then
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion", False)
            If regKey Is Nothing Then
                Return String.Empty
            End If
        End If
        productName = DirectCast(regKey.GetValue("ProductName"), String)
        regKey.Close()
        Return productName
    End Function

    ''' <summary>
    ''' Mirrors the Win32 BITMAPINFO layout: a header followed by a colour table that the marshaller
    ''' inlines as 256 entries. A BITMAPINFO declared with Dim has bmiColors set to Nothing, so
    ''' Initialize has to run before the table is filled.
    ''' </summary>
    Public Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256), VBFixedArray(256)> Dim bmiColors() As RGBQUAD
        Public Sub Initialize()
            ' ReDim with an upper bound of 255 creates indices 0 to 255, which is 256 entries, the
            ' same count as SizeConst.
            ReDim bmiColors(255)
        End Sub
    End Structure

    Public Structure AlbumLogoInfo
        Dim strFileName As String
        Dim hBitmap As Integer
    End Structure

    ''' <summary>
    ''' m_FlagMode, OrgFlagMode and m_FormerFlagMode use this type, and their default value of 0 is
    ''' StandardMode until they are assigned.
    ''' </summary>
    Public Enum AlbumModeSelection
        StandardMode = 0
        ThumbnailMode = 1
        AlbumMode = 2
        FolderThumbnailUpDownMode = 3
        ViewerMode = 4
        OnlyAlbumMode = 5
        AlbumSplitMode = 6
    End Enum

    Public Structure AlbumPicInfo
        Dim PicName As String
        Dim PicOrgFilePath As String
        Dim FlagExcludePicNum As Boolean
        Dim FlagPicStretch As Boolean
        Dim tmpTagIndexInfo As TagIndexInfo
    End Structure

    Public Structure AlbumThumbBitmap
        Dim hBitmap As Integer
        Dim strFileName As String
    End Structure

    ''' <summary>
    ''' Nine 4-byte fields and two 2-byte fields make 40 bytes, the size the Win32 bitmap header
    ''' declares in its biSize field.
    ''' </summary>
    Public Structure BITMAPINFOHEADER
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    Public Structure BitmapEx
        Dim bmType As Integer
        Dim bmWidth As Integer
        Dim bmHeight As Integer
        Dim bmwidthBytes As Integer
        Dim bmPlanes As Integer
        Dim bmBitsPixel As Integer
        Dim bmBits As Integer
    End Structure

    ''' <summary>
    ''' m_FlagBootFromFile uses this type, so its default value of 0 is MM_NONETYPE until it is
    ''' assigned.
    ''' </summary>
    Public Enum BootFileType
        MM_NONETYPE = 0
        MM_PICTYPE = 1
        MM_ALBUMTYPE = 2
        MM_ALBUMBACKUP = 3
    End Enum

    Public Enum CONVOLUTION_TYPE
        CONV_SHARP04 = 0
        CONVO_SHARPEx = 1
        CONV_SHARP05 = 2
        CONV_GAUSS_SOFT01 = 3
        CONV_GAUSS_SOFT02 = 4
        CONV_GAUSS_SOFT03 = 5
        CONV_SOFT04 = 6
        CONV_SOFT05 = 7
        CONV_SOFT06 = 8
        CONV_SOFT07 = 9
        CONV_SOFT08 = 10
    End Enum

    Public Enum CallCommentInfo
        MM_FromPic = 0
        MM_FromMamezu = 1
    End Enum

    Public Enum DisplayPic
        MM_Thumbnail = 0
        MM_Album = 1
    End Enum

    Public Enum DisplayTool
        MM_Google_Earth = 0
        MM_Google_Map = 1
        MM_DenshiMap = 2
    End Enum

    Public Enum DragOverState
        mm_vbEnter = 0           ' // Mouse is entering range of target.
        mm_vbLeave = 1           ' // Mouse has left range of target.
        mm_vbOver = 2            ' // Mouse is on the target.
    End Enum

    Public Enum EnumAlbumAdd
        MM_Forward = 0
        MM_Backward = 1
    End Enum

    Public Enum EnumAlbumDataKind
        MM_AlbumData = 0
        MM_AlbumTemplate = 1
    End Enum

    Public Enum EnumAlbumExtractSaveSize
        MM_AlbumSize = 0
        MM_OriginalSize = 1
    End Enum

    Public Enum EnumAlbumExtractSaveTarget
        MM_AllAlbumPicture = 0
        MM_AlbumPictureWithAutoShape = 1
    End Enum

    Public Enum EnumAlbumPicSize
        MM_SmallSize = 0
        MM_StandardSize = 1
        MM_OrgSize = 2
    End Enum

    Public Enum EnumAlbumResizeMethod
        MM_Auto = 0
        MM_User = 1
        MM_Standard = 2
    End Enum

    Public Enum EnumAlbumThumbNailSize
        MM_SmallSize = 0
        MM_MediumSize = 1
        MM_LargeSize = 2
        MM_LLSize = 3
    End Enum

    Public Enum EnumBackUpMethod
        MM_EasyBackUp = 0
        MM_FullBackUp = 1
    End Enum

    Public Enum EnumCloseDialogReason
        MM_OK = 0
        MM_Cancel = 1
    End Enum

    ''' <summary>
    ''' Each value equals its column count, so CInt(MM_3Col) is 3. An unassigned m_FlagColStyle
    ''' holds 0, which is not a named member of this enum.
    ''' </summary>
    Public Enum EnumColStyle
        MM_1Col = 1
        MM_3Col = 3
        MM_5Col = 5
    End Enum

    Public Enum EnumColorSelect
        mm_BorderColor = 0
        mm_FontColor = 1
    End Enum

    Public Enum EnumDisplayStyle
        MM_PictureStyle = 0
        MM_PageStyle = 1
    End Enum

    Public Enum EnumDrawStyle
        MM_BrushColor = 0
        MM_LineColor = 1
        MM_LineWeight = 2
        MM_LineStyle = 3
        MM_FontColor = 4
        MM_BeginArrowHeadStyle = 5
        MM_BeginArrowHeadSize = 6
        MM_EndArrowHeadStyle = 7
        MM_EndArrowHeadSize = 8
    End Enum

    Public Enum EnumExcelGroupSaveSelect
        MM_OneFileSave = 0
        MM_EveryFileSave = 1
    End Enum

    Public Enum EnumExcelVersion
        mm_Excel97 = 0
        mm_Excel2007 = 1
    End Enum

    Public Enum EnumFillStyle
        MM_SOLID = 0
        MM_HATCH = 1
    End Enum

    Public Enum EnumFix
        MM_Prefix = 0
        MM_Suffix = 1
    End Enum

    Public Enum EnumGPSDeleteTarget
        MM_ThisPic = 0
        MM_AllPic = 1
    End Enum

    Public Enum EnumGroupOperation
        MM_Copy = 0
        MM_Move = 1
    End Enum

    Public Enum EnumGroupTarget
        MM_SelectGroup = 0
        MM_AllGroup = 1
    End Enum

    Public Enum EnumHATCHStyle
        MM_HS_HORIZONTAL = 0
        MM_HS_VERTICAL = 1
        MM_HS_FDIAGONAL = 2
        MM_HS_BDIAGONAL = 3
        MM_HS_CROSS = 4
        MM_HS_DIAGCROSS = 5
    End Enum

    Public Enum EnumHowPicToFit
        MM_SideCut = 0
        MM_Stretch = 1
    End Enum

    Public Enum EnumIndexContents
        MM_Page = 0
        MM_String = 1
    End Enum

    Public Enum EnumIndexSize
        MM_Standard = 0
        MM_Large = 1
    End Enum

    Public Enum EnumLayoutChangeKind
        MM_SelectedOnePic = 0
        MM_SelectedOnePage = 1
        MM_SelectedMultiPage = 2
        MM_AllPicBeforeSelectedPic = 3
        MM_AllPicAfterSelectedPic = 4
    End Enum

    Public Enum EnumLayoutSettingChangeFromWhere
        MM_ChangeFromButton = 0
        MM_ChangeFromAddPic = 1
        MM_ChangeFromMenu = 2
    End Enum

    Public Enum EnumLogoSettingKind
        MM_None = 0
        MM_Logo = 1
    End Enum

    Public Enum EnumMamezuSize
        MM_Large = 0
        MM_Medium = 1
        MM_Small = 2
        MM_Minimum = 3
    End Enum

    Public Enum EnumOutPut
        MM_Print = 0
        MM_Excel = 1
    End Enum

    Public Enum EnumOutPutType
        mm_Single = 0
        mm_Double = 1
        mm_Folder = 2
    End Enum

    ''' <summary>
    ''' mm_None is -1, so an unassigned field of this type, such as m_PHFTCSelect, starts at 0,
    ''' which is mm_ExPic rather than mm_None.
    ''' </summary>
    Public Enum EnumPHFTC
        mm_None = -1
        mm_ExPic = 0
        mm_ExTitle = 1
        mm_ExComment = 2
        mm_TextHeader = 3
        mm_TextFooter = 4
        mm_ExMamezu = 5
    End Enum

    ''' <summary>用紙の種類 (m_FlagPaperSize)</summary>
    Public Enum ePaperKind
        User_Defined = 4
    End Enum

    Public Enum EnumPageMoveWhere
        MM_MoveForward = 0
        MM_MoveBackward = 1
    End Enum

    Public Enum EnumPhotomasterInfoKind
        MM_Boot = 0
        MM_Running = 1
    End Enum

    Public Enum EnumPicFromWhere
        MM_TempFolder = 0
        MM_AlbumFolder = 1
    End Enum

    Public Enum EnumPicMovePos
        MM_MoveForward = 0
        MM_MoveBackward = 1
        MM_Option = 2
    End Enum

    ''' <summary>
    ''' The rates start at 1. A newly ReDimmed m_PicSizeRates, or an unassigned CutPicSizeRate,
    ''' therefore holds 0, which matches no named rate.
    ''' </summary>
    Public Enum EnumPicSizeRate
        mm_Rate1 = 1
        mm_Rate2 = 2
        mm_Rate3 = 3
        mm_Rate4 = 4
        mm_Rate5 = 5
        mm_Rate6 = 6
        mm_Rate7 = 7
        mm_Rate8 = 8
    End Enum

    Public Enum EnumPicSizeUnit
        MM_mm = 0
        MM_pixel = 1
    End Enum

    Public Enum EnumPoleKind
        MM_MeasurePole = 0
        MM_LinkPole = 1
    End Enum

    ''' <summary>
    ''' The numeric value of each member is its millimetre count, so CInt(m_PoleLength) gives 2 or
    ''' 3.
    ''' </summary>
    Public Enum EnumPoleLength
        MM_2mm = 2
        MM_3mm = 3
    End Enum

    Public Enum EnumPoleLinkSelect
        MM_SingleLinkPole = 0
        MM_MultipleLinkPole = 1
    End Enum

    Public Enum EnumReNameFileSelect
        mm_ThumbNailSelect = 0
        mm_AllSelect = 1
    End Enum

    Public Enum EnumRegLogoKind
        MM_OwnRegLogo = 0
        MM_AlbumSavedLogo = 1
    End Enum

    Public Enum EnumResizeSettingFrom
        MM_PicResizeSetting = 0
        MM_PanoramaResizeSetting = 1
    End Enum

    Public Enum EnumResizedFileSizeType
        MM_None = 0
        MM_SaveQuality = 1
        MM_SaveFileSize = 2
    End Enum

    Public Enum EnumSaveFolder
        MM_SameNewFolder = 0
        MM_SameFolder = 1
        MM_AnotherFolder = 2
    End Enum

    Public Enum EnumSaveName
        MM_Alias = 0
        MM_SameName = 1
    End Enum

    Public Enum EnumSettingDialogFrom
        mm_FromPicReg = 0
        mm_FromLayoutEdit = 1
        mm_FromAlbumForm = 2
    End Enum

    Public Enum EnumSettingFileReadWrite
        MM_Read = 0
        MM_Write = 1
    End Enum

    Public Enum EnumSheet
        mm_OneSheet = 0
        mm_EverySheet = 1
        mm_GroupEveryFile = 2
    End Enum

    Public Enum EnumSky_eyeInstallKind
        MM_NewInstall = 0
        MM_Update = 1
    End Enum

    Public Enum EnumSlideShowKind
        MM_Forward = 0
        MM_Backward = 1
        MM_Halt = 2
    End Enum

    Public Enum EnumSortKind
        MM_None = 0
        MM_PicName = 1
        MM_SATUEIBI = 2
        MM_LastWriteTime = 3
        MM_Title = 4
    End Enum

    Public Enum EnumSortMethod
        mm_SortbyFileName = 0
        mm_SortbyPictureDate = 1
        mm_SortbyFileDate = 2
        mm_SortbyFileSize = 3
        mm_SortbyFileExt = 4
        mm_SortNone = 5
    End Enum

    Public Enum EnumSortOrder
        MM_AscendingOrder = 0
        MM_DescendingOrder = 1
    End Enum

    Public Enum EnumSubSampling
        MM_411 = 0
        MM_422 = 1
        MM_444 = 2
    End Enum

    Public Enum EnumTagColor
        MM_Yellow = 0
        MM_Red = 1
    End Enum

    Public Enum EnumTagKind
        MM_NewAdd = 0
        MM_Edit = 1
    End Enum

    Public Enum EnumTagSize
        MM_Standard = 0
        MM_Small = 1
    End Enum

    Public Enum EnumTargetAlbumData
        MM_ThisAlbumData = 0
        MM_DesignatedAlbumData = 1
    End Enum

    Public Enum EnumThumbNailMode
        MM_ThumbNailMode = 0
        MM_CatalogMode1 = 1
        MM_CatalogMode2 = 2
        MM_ListMode = 3
    End Enum

    Public Enum EnumThumbNailPrintYOHAKU
        MM_LayoutYOHAKU = 0
        MM_ZEROYOHAKU = 1
    End Enum

    Public Enum EnumToolBarSize
        MM_16 = 0
        MM_32 = 1
    End Enum

    Public Enum EnumWhatPicToFit
        MM_ThisPic = 0
        MM_AllAlbumPic = 1
    End Enum

    Public Enum EnumWheelKind
        MM_None = 0
        MM_PicPageMove = 1
        MM_PicScale = 2
        MM_TateScroll = 3
    End Enum

    Public Structure ExPichBitmapInfo
        Dim Handle As Integer
        Dim RbW As Integer
        Dim RbH As Integer
    End Structure

    Public Structure FillBorderOption
        Dim FlagDrawBorder As Boolean
        Dim BorderLineColor As Integer
        Dim BorderLineWeightIndex As Integer
        Dim FlagFill As Boolean
        Dim FillColor As Integer
        Dim FillStyle As EnumFillStyle
        Dim HATCHStyle As EnumHATCHStyle
    End Structure

    Public Structure FolderTreeInfo
        Dim StartFolderPath As String
        Dim FlagStartFolder As Boolean
    End Structure

    ''' <summary>
    ''' Each latitude, longitude, direction and altitude part is a numerator and denominator pair,
    ''' read as num divided by denom. For example, LatSecnum 1234 with LatSecdenom 100 gives 12.34
    ''' seconds.
    ''' </summary>
    Public Structure GPSDATA
        Dim version1 As Integer
        Dim version2 As Integer
        Dim version3 As Integer
        Dim version4 As Integer
        Dim piLatRef As Integer
        Dim piLonRef As Integer
        Dim piImageDirectionRef As Integer
        Dim piAltitudeRef As Integer
        Dim LatDegnum As Integer
        Dim LatDegdenom As Integer
        Dim LatMinnum As Integer
        Dim LatMindenom As Integer
        Dim LatSecnum As Integer
        Dim LatSecdenom As Integer
        Dim LonDegnum As Integer
        Dim LonDegdenom As Integer
        Dim LonMinnum As Integer
        Dim LonMindenom As Integer
        Dim LonSecnum As Integer
        Dim LonSecdenom As Integer
        Dim ImageDirectionnum As Integer
        Dim ImageDirectiondenom As Integer
        Dim Altitudenum As Integer
        Dim Altitudedenom As Integer
    End Structure

    ''' <summary>
    ''' These are the Win32 GetWindowLong offsets. GWL_STYLE returns the style bits that are tested
    ''' against WS_VSCROLL and WS_HSCROLL above.
    ''' </summary>
    Public Enum GWL_nIndex
        GWL_WNDPROC = -4
        GWL_ID = -12
        GWL_STYLE = -16
        GWL_EXSTYLE = -20
        GWL_USERDATA = -21
    End Enum

    Public Structure GroupTitle
        Dim GroupTitleOuterLineIndex As Integer
        Dim GroupTitleOuterLineBoldIndex As Integer
        Dim GroupTitleFontNameIndex As Integer
        Dim GroupTitleFontSizeIndex As Integer
        Dim GroupTitleFontBoldIndex As Integer
        Dim GroupTitleUnderLineIndex As Integer
        Dim GroupTitleAlignHIndex As mObjectCommon.nAlignH
        Dim GroupTitleAlignVIndex As Integer
        Dim FlagGroupTitlePrintOrientation As Integer
    End Structure

    Public Structure HeaderFooterLogoInfo
        Dim HeaderLogoInfo As AlbumLogoInfo
        Dim FooterLogoInfo As AlbumLogoInfo
    End Structure

    Public Structure InitialInfo
        Dim tmFlagSettingDone As Boolean
        Dim tmTitleShowSelect As Integer
        Dim tmCommentShowSelect As Integer
        Dim tmFileExtention As Integer
        Dim tmPictureDateFormat As Integer
        Dim tmFlagDatePrefix As Boolean
        Dim tmstrDatePrefix As String
        Dim tmstrPicNumFormatLeft As String
        Dim tmstrPicNumFormatRight As String
        Dim tmPicStartNum As Integer
        Dim tmPicNumFormat As Integer
    End Structure

    Public Structure LayoutFont
        Dim tmFontName As Integer
        Dim tmFontBold As Boolean
        Dim tmFontSize As Integer
        Dim tmFontColor As Integer
        Dim tmAlignH As Integer
        Dim tmAlignV As Integer
        Dim tmULine As Boolean
        Dim tmStyle1 As Integer
        Dim tmStyle2 As Integer
        Dim tmStyleColor As Integer
    End Structure

    Public Enum LayoutPage
        SinglePage = 0
        DoublePage = 1
        Single_DoublePage = 2
    End Enum

    Public Structure LogoInfo
        Dim FlagShow As Boolean
        Dim AlignH As mObjectCommon.nAlignH
        Dim AlignV As mObjectCommon.nAlignV
        Dim LogoHeight As Integer
    End Structure

    Public Enum MamezuAlignH
        MM_MamezuLeft = 0
        MM_MamezuRight = 1
        MM_MamezuCenter = 2
    End Enum

    Public Enum MamezuType
        MM_Type1 = 1
        MM_Type2 = 2
        MM_Type3 = 3
        MM_Type4 = 4
        MM_TypeNone = 5
    End Enum

    Public Enum MessageFrom
        mm_TV1MakeNewFolder = 0
        mm_TV1FolderReName = 1
        mm_TV2MakeNewFolder = 2
        mm_TV2FolderRename = 3
        mm_ThumbnailMakeNewFolder = 4
        mm_ThumbnailFolderRename = 5
        mm_ThumbNailFileRename = 6
        mm_AlbumDataRename = 7
        mm_TV2ButtonMakeNewFolder = 8
        mm_ListThumbNailNewFolder = 9
        mm_ListThumbNailFolderReName = 10
        mm_ListThumbNailFileRename = 11
        mm_GroupRename = 12
    End Enum

    Public Structure NumberInformation
        Dim tmFlagShowNumber As Boolean
        Dim tmFlagTBSelect As Boolean
        Dim tmFlagPosition As Integer
        Dim tmTBSpace As Single
        Dim tmLRSpace As Integer
        Dim tmNumFontName As Integer
        Dim tmNumFontSize As Integer
    End Structure

    ''' <summary>
    ''' The three fields are, in order, the indices into tmStyle's three dimensions, so they must
    ''' stay within 0 to 3, 0 to 5 and 0 to 9. A field outside its range makes the capacity lookups
    ''' in the page helpers throw.
    ''' </summary>
    Public Structure PageInfo
        Dim tmLayoutStyle As Integer
        Dim tmSelectedPicSheetNum As Integer
        Dim tmFlagSelectedPaper As Integer
    End Structure

    Public Structure PageMoveInfo
        Dim PageSrcFrom As Integer
        Dim PageSrcTo As Integer
        Dim PageDest As Integer
        Dim PageMoveWhere As EnumPageMoveWhere
        Dim PageDestGroupIndex As Integer
    End Structure

    Public Enum PicFromWhere
        mm_Thumbnail = 0
        mm_Album = 1
    End Enum

    Public Enum PicInfoFormatFromWhere
        MM_FromPicReg = 0
        MM_FromLayoutEdit = 1
    End Enum

    ''' <summary>
    ''' The byte order blue, green, red, reserved matches the colour-table entries of a
    ''' device-independent bitmap, which is the reverse of the red-first argument order of RGB.
    ''' </summary>
    Public Structure RGBQUAD
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
        Dim rgbReserved As Byte
    End Structure

    Public Structure ResizeSetting
        Dim OptionIndex As Integer
        Dim bW As Integer
        Dim bH As Integer
        Dim IntRatioIndex As Integer
        Dim FlagLockAspectRatio As Boolean
        Dim SelectFileSizeType As EnumResizedFileSizeType
        Dim SaveQuality As Integer
        Dim SaveFileSize As Single
        Dim FlagResizeOverDisable As Boolean
    End Structure

    Public Structure SearchInfo
        Dim thisPage As Integer
        Dim thisGroupIndex As Integer
        Dim txtType As Integer
        Dim emPicNum As Integer
        Dim SelStart As Integer
        Dim strComparison As StringComparison
        Dim blnFound As Boolean
        Dim SearchString1 As String
        Dim SearchString2 As String
        Dim ReplaceString As String
        Dim ReplacedNum As Integer
        Dim blnError As Boolean
    End Structure

    Public Structure Sky_eyeInstallInfo
        Dim Sky_eyeInstallKind As EnumSky_eyeInstallKind
        Dim OldSky_eyeVersionName As String
        Dim NewSky_eyeVersionName As String
    End Structure

    Public Structure SngSIZE
        Dim cx As Single
        Dim cy As Single
    End Structure

    Public Structure SortInfo
        Dim SortKind As EnumSortKind
        Dim SortOrder As EnumSortOrder
    End Structure

    Public Structure SorterInfo
        Dim Column As Integer
        Dim SortOrder As System.Windows.Forms.SortOrder
    End Structure

    ''' <summary>
    ''' This is a Structure, so tmCutPicInfo holds its own copy of the fields, and assigning it to
    ''' another variable copies them again. Strings and SizeF values inside it are not shared as
    ''' mutable state.
    ''' </summary>
    Public Structure StructPicInfo
        Dim PicNum As Integer
        Dim PicName As String
        Dim TitleString As String
        Dim RTFTitleString As String
        Dim CommentString As String
        Dim RTFCommentString As String
        Dim FlagMamezuShow As Boolean
        Dim MamezuPicName As String
        Dim MamezuSize As EnumMamezuSize
        Dim tmpAlbumTempDataFolderPath As String
        Dim PicRectSize As SizeF
        Dim MamezuRectSize As SizeF
    End Structure

    ''' <summary>
    ''' Only tmTatenum and tmYokonum are read in this module, and their product is the page capacity
    ''' that every page-count helper above uses. The nested LayoutFont and LogoInfo members are
    ''' structures too, so copying a StyleInfo copies them along with it.
    ''' </summary>
    Public Structure StyleInfo
        Dim tmTatenum As Integer
        Dim tmYokonum As Integer
        Dim tmHeadH As Integer
        Dim tmFootH As Integer
        Dim tmTitleH As Integer
        Dim tmCommentH As Integer
        Dim tmHPV As Integer
        Dim tmFPV As Integer
        Dim tmPPV As Integer
        Dim tmPPH As Integer
        Dim tmPCV As Integer
        Dim tmPCH As Integer
        Dim tmnRatio As Single
        Dim tmPhotoMin As Integer
        Dim tmCommentMinW As Integer
        Dim tmCommentMaxW As Integer
        Dim tmFlagTitle As Boolean
        Dim tmFlagComment As Boolean
        Dim tmFlagHeader As Boolean
        Dim tmFlagFooter As Boolean
        Dim tmPicFont As LayoutFont
        Dim tmTitleFont As LayoutFont
        Dim tmCommentFont As LayoutFont
        Dim tmHeaderFont As LayoutFont
        Dim tmFooterFont As LayoutFont
        Dim tmMamezuFont As LayoutFont
        Dim tmMamezuShow As Boolean
        Dim tmTitleShowSelect As Integer
        Dim tmCommentShowSelect As Integer
        Dim tmFileExtention As Integer
        Dim tmPictureDateFormat As Integer
        Dim tmFlagDatePrefix As Boolean
        Dim tmstrDatePrefix As String
        Dim tmYohakuShow As Boolean
        Dim tmKeisenShow As Boolean
        Dim tmPicNumFormat As Integer
        Dim tmstrPicNumFormatLeft As String
        Dim tmstrPicNumFormatRight As String
        Dim tmPicStartNum As Integer
        Dim tmKeisenStyle2 As Integer
        Dim tmTitleAutoSize As Boolean
        Dim tmHeaderLogoinfo As LogoInfo
        Dim tmFooterLogoinfo As LogoInfo
    End Structure

    Public Structure TagIndexInfo
        Dim tmpFlagIndexShow As Boolean
        Dim tmpFlagTagShow As Boolean
        Dim tmpTagFontName As Integer
        Dim tmpTagFontBold As Boolean
        Dim tmpTagFontSize As Integer
        Dim tmpTagFontColorIndex As Integer
        Dim tmpTagMessage As String
        Dim tmpTagColor As EnumTagColor
        Dim tmpTagSize As EnumTagSize
        Dim tmpIndexString As String
    End Structure

    Public Enum TargetSelect
        MM_SelectedPics = 0
        MM_AllPics = 1
    End Enum

    Public Enum TextBoxType
        HeaderType = 0
        TitleType = 1
        CommentType = 2
        FooterType = 3
    End Enum

    Public Structure TextSaveForAlbumTemplate
        Dim blnSaveTitle As Boolean
        Dim blnSaveComment As Boolean
        Dim blnSaveHeader As Boolean
        Dim blnSaveFooter As Boolean
    End Structure

    Public Enum ThumbNailPrintPiecies
        ThumbNailPiecies = 0
        ThumbNailOnlyOnePiecies = 1
    End Enum

    Public Structure ThumbNailResizeSetting
        Dim OptionTargetIndex As TargetSelect
        Dim FlagIncludeSubFolder As Boolean
        Dim FlagPanoramaSetting As Boolean
        Dim PicResizeSetting As ResizeSetting
        Dim PanoramaResizeSetting As ResizeSetting
        Dim OptionSaveIndex As EnumSaveFolder
        Dim AnotherFolderPath As String
        Dim VirtualSavePath As String
        Dim OptionSaveNameIndex As EnumSaveName
        Dim FixIndex As EnumFix
        Dim strFix As String
        Dim FlagTimeStampOn As Boolean
        Dim FlagBMP As Boolean
        Dim FlagJPG As Boolean
        Dim FlagTIF As Boolean
        Dim FlagPNG As Boolean
    End Structure

    Public Structure UnitedResizeSetting
        Dim FlagPanoramaSetting As Boolean
        Dim PicResizeSetting As ResizeSetting
        Dim PanoramaResizeSetting As ResizeSetting
        Dim FlagDisplayPic As DisplayPic
    End Structure

    Public Enum picStatusFrom
        MM_FileCopy = 0
        MM_GPSSearch = 1
        MM_FileSave = 2
        MM_ThumbnailPicCopy = 3
        MM_ThumbnailPicMove = 4
        MM_AlbumExtractSave = 5
        MM_GetSATUEIBI = 6
        MM_AlbumPicCopy = 7
        MM_FullBackUp = 8
        MM_MultiPicCopy = 9
        MM_MultiPicPaste = 10
    End Enum

End Module
