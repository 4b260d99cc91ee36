Partial Module mFileSave

#Region "保存時の共通変数"
    ''' <summary>
    ''' Fields in a Module are Shared, so the whole program has one copy of these paths, buffers and
    ''' counters. A second save started while one is running writes to the same fields. The Private
    ''' members are still reachable from every other Partial part of mFileSave.
    ''' </summary>
    Private m_ErrorPicTotalNum As ErrorPicTotalNum
    ''' <summary>
    ''' These String fields start as Nothing, not "", until assigned. Calling a member such as
    ''' Length on one before it is set throws NullReferenceException. The VB = operator treats
    ''' Nothing and "" as equal, but String.Equals does not.
    ''' </summary>
    Public m_AlbumFolderPath As String
    ''' <summary>
    ''' Public members of a Module can be used by bare name anywhere its namespace is visible. Code
    ''' elsewhere can therefore assign m_AlbumSaveParentFolderPath without writing mFileSave, so a
    ''' search for the bare name finds every writer.
    ''' </summary>
    Public m_AlbumSaveParentFolderPath As String
    ''' <summary>
    ''' The save parent folder and the frame save parent folder are separate fields. Setting one
    ''' leaves the other as it was, so each must be assigned before it is read.
    ''' </summary>
    Public m_AlbumFrameSaveParentFolderPath As String

    ''' <summary>
    ''' The path and the name are independent fields. Assigning a new path leaves m_AlbumName at its
    ''' old value until it too is assigned.
    ''' </summary>
    Public m_AlbumPath As String
    Public m_AlbumName As String
    ''' <summary>
    ''' The frame fields mirror the album fields (folder path, path, name) but are stored apart, so
    ''' an album and a frame can point at different locations at the same time.
    ''' </summary>
    Public m_AlbumFrameFolderPath As String
    Public m_AlbumFramePath As String
    Public m_AlbumFrameName As String
    ''' <summary>
    ''' String.IsNullOrEmpty(m_NewAlbumDataPath) covers both the unassigned Nothing state and an
    ''' assigned empty string in one test.
    ''' </summary>
    Public m_NewAlbumDataPath As String

    ''' <summary>
    ''' Settings locations here are kept as a folder path plus a file name in two fields.
    ''' IO.Path.Combine(folder, name) joins them and adds the backslash whether or not the folder
    ''' already ends with one.
    ''' </summary>
    Public m_LayoutSettingFolderPath As String
    Public m_LayoutSettingFileName As String

    ''' <summary>
    ''' Each open or save location below has its own field, so changing the folder for one kind of
    ''' file leaves every other location unchanged.
    ''' </summary>
    Public m_MamezuOpenFileName As String
    Public m_MamezuOpenFolderPath As String

    ''' <summary>
    ''' In each folder-plus-name pair the two parts can be Nothing independently, and
    ''' IO.Path.Combine throws ArgumentNullException if either argument is Nothing.
    ''' </summary>
    Public m_ExcelSaveFileName As String
    Public m_ExcelSaveFolderPath As String

    ''' <summary>
    ''' IO.Path.Combine with an empty second part returns the folder itself. An empty
    ''' m_RegWordFileName therefore yields a folder path rather than a file path, while a Nothing
    ''' name throws.
    ''' </summary>
    Public m_RegWordFolderPath As String
    Public m_RegWordFileName As String

    Public m_ShortCutKeysFolderPath As String
    Public m_ShortCutKeysFileName As String

    Public m_BKBoardStyleInfoFolderPath As String
    Public m_BKBoardStyleInfoFileName As String

    ''' <summary>
    ''' Panorama opening and saving keep separate folders, and only folder paths are stored for
    ''' them, with no file-name partner.
    ''' </summary>
    Public m_PanoramaOpenFolderPath As String
    Public m_PanoramaSaveFolderPath As String

    ''' <summary>
    ''' Only a folder path is held for option settings, unlike the neighbouring pairs that also
    ''' carry a file name.
    ''' </summary>
    Public m_OptionSettingFolderPath As String

    Public m_PackageSettingFolderPath As String
    ''' <summary>
    ''' A whole file path is stored next to its folder path, so the two can disagree.
    ''' IO.Path.GetDirectoryName(m_PackageSettingFilePath) equals m_PackageSettingFolderPath only if
    ''' whatever assigns them keeps it so.
    ''' </summary>
    Public m_PackageSettingFilePath As String

    ''' <summary>
    ''' Logo opening and saving each keep their own folder, so a logo can be read from one place and
    ''' written to another.
    ''' </summary>
    Public m_LogoOpenFolderPath As String
    Public m_LogoSaveFolderPath As String

    ''' <summary>
    ''' This holds a folder name rather than a path. The constant
    ''' m_PanoramaOrgPicSaveFolderNamePreSet has the matching name and a fixed value, while this
    ''' field stays Nothing until assigned.
    ''' </summary>
    Public m_PanoramaOrgPicSaveFolderName As String

    Public m_AutoLevelCorrectConditionFolderPath As String
    Public m_AutoLevelCorrectConditionFileName As String
#End Region

    ''' <summary>
    ''' An enum field starts at underlying value 0. Before any assignment intErrorNo equals
    ''' whichever ErrorFaultNO member is defined as 0, or the bare value 0 if none is. Since it is
    ''' shared, a value set by one operation stays visible until overwritten.
    ''' </summary>
    Public intErrorNo As ErrorFaultNO
    ''' <summary>
    ''' A Boolean field starts False and keeps its last value between calls, so a True left by an
    ''' earlier operation stays until code sets it again.
    ''' </summary>
    Public m_FlagAnotherGroup As Boolean
    ''' <summary>
    ''' It has no m_ prefix, but it is still a Module field: one shared copy, Nothing until
    ''' assigned.
    ''' </summary>
    Public PresentOpeningAlbumPath As String

#Region "上書き保存時の一時退避用フォルダ"
    ''' <summary>
    ''' Every overwrite save shares this one temporary folder path. IO.Directory.Exists returns
    ''' False for Nothing, so an existence check on it does not throw before it is set.
    ''' </summary>
    Public m_TempOverWriteSaveFolderPath As String
#End Region

#Region "------　ファイル移動アルゴリズム ----"
    ''' <summary>
    ''' An Integer field starts at 0. As a Module field it keeps its value between calls, so a count
    ''' from one move carries into the next unless reset. In a default VB build, adding past
    ''' Integer.MaxValue (2,147,483,647) throws OverflowException.
    ''' </summary>
    Private emMovedOverWritePicFileNum As Integer

    ''' <summary>
    ''' This is Public and starts as Nothing. Any caller can read or replace it between the steps of
    ''' a file move.
    ''' </summary>
    Public m_dataArray As Byte()
    ''' <summary>
    ''' This is declared without New, so it is Nothing until a list is created. ArrayList stores
    ''' Object, so each entry needs a cast back to String when read.
    ''' </summary>
    Private emMoveFilePathArrayList As ArrayList
#End Region

#Region "バージョン  Formatプロパティにて設定 "

    ''' <summary>
    ''' Two families share this list: "Ver" identifiers and "ProVer" identifiers. Several values are
    ''' prefixes or substrings of others. For example, "Ver1.01" lies inside "ProVer1.01" and
    ''' "Ver2.01" inside "ProVer2.01.01". A stored version should therefore be matched by
    ''' whole-string equality, because StartsWith or Contains can hit a different entry.
    ''' </summary>
    Public Const DCAP_Version1 As String = "Ver1.01"
    ''' <summary>
    ''' Const values are compiled into each place that uses them, so a caller in another assembly
    ''' keeps the old text until it is rebuilt.
    ''' </summary>
    Public Const DCAP_Version2 As String = "Ver1.02"
    Public Const DCAP_Version3 As String = "Ver1.10"
    Public Const DCAP_Version4 As String = "Ver1.20"
    Public Const DCAP_Version5 As String = "Ver1.30"
    Public Const DCAP_Version6 As String = "Ver1.31"
    Public Const DCAP_Version7 As String = "Ver1.32"
    Public Const DCAP_Version8 As String = "Ver1.40"
    Public Const DCAP_Version9 As String = "Ver1.50"
    ''' <summary>
    ''' The text jumps from Ver1.50 to Ver2.00. Under ordinal comparison every Ver1 value sorts
    ''' below every Ver2 value, because index 3 compares '1' with '2', which agrees with declaration
    ''' order.
    ''' </summary>
    Public Const DCAP_Version10 As String = "Ver2.00"
    Public Const DCAP_Version11 As String = "Ver2.01"
    Public Const DCAP_Version12 As String = "Ver2.02"
    Public Const DCAP_Version13 As String = "Ver2.03"
    Public Const DCAP_Version14 As String = "Ver2.04"
    Public Const DCAP_Version15 As String = "Ver2.05"
    Public Const DCAP_Version16 As String = "Ver2.06"
    Public Const DCAP_Version17 As String = "Ver2.07"
    ''' <summary>
    ''' "Ver2.07" is a prefix of this value and the next. StartsWith(DCAP_Version17) is true for all
    ''' three strings.
    ''' </summary>
    Public Const DCAP_Version18 As String = "Ver2.071"
    ''' <summary>
    ''' Ver2.071 and Ver2.072 first differ at index 7, where '1' is less than '2'.
    ''' </summary>
    Public Const DCAP_Version19 As String = "Ver2.072"
    ''' <summary>
    ''' Reading the fraction after the dot as an integer would put Ver2.08 (8) below Ver2.072 (72),
    ''' the reverse of declaration order. Reading it as a decimal (2.08 &gt; 2.072) agrees with the
    ''' declared order, and so does ordinal text (index 6, '8' against '7').
    ''' </summary>
    Public Const DCAP_Version20 As String = "Ver2.08"
    Public Const DCAP_Version21 As String = "Ver2.09"
    ''' <summary>
    ''' Ver2.091 sits between Ver2.09 and Ver2.10 in ordinal order. Ver2.09 is its prefix and sorts
    ''' first, and against Ver2.10, index 5 compares '0' with '1'.
    ''' </summary>
    Public Const DCAP_Version22 As String = "Ver2.091"
    Public Const DCAP_Version23 As String = "Ver2.10"
    Public Const DCAP_Version24 As String = "Ver2.11"
    Public Const DCAP_Version25 As String = "Ver2.12"
    ''' <summary>
    ''' Ver2.121 likewise sits between Ver2.12, which is its prefix, and Ver2.13, differing from the
    ''' latter at index 6 ('2' against '3').
    ''' </summary>
    Public Const DCAP_Version26 As String = "Ver2.121"
    Public Const DCAP_Version27 As String = "Ver2.13"
    Public Const DCAP_Version28 As String = "Ver2.14"
    Public Const DCAP_Version29 As String = "Ver2.15"
    Public Const DCAP_Version30 As String = "Ver2.16"
    Public Const DCAP_Version31 As String = "Ver2.17"
    ''' <summary>
    ''' In the Ver family the text runs to Ver2.18 here and resumes at Ver2.29 in the next group.
    ''' </summary>
    Public Const DCAP_Version32 As String = "Ver2.18"

    ''' <summary>
    ''' The numeric suffixes on these names are not contiguous. 32 is followed by 43, and later 418
    ''' by 420, 510 by 523, 539 by 541 and 575 by 581. A constant cannot be reached by counting
    ''' suffixes, so refer to each one by name.
    ''' </summary>
    Public Const DCAP_Version43 As String = "Ver2.29"
    Public Const DCAP_Version44 As String = "Ver2.30"
    Public Const DCAP_Version45 As String = "Ver2.31"
    Public Const DCAP_Version46 As String = "Ver2.32"
    Public Const DCAP_Version47 As String = "Ver2.33"
    Public Const DCAP_Version48 As String = "Ver2.34"
    Public Const DCAP_Version49 As String = "Ver2.35"
    Public Const DCAP_Version50 As String = "Ver2.36"
    ''' <summary>
    ''' Ver2.37 is the highest value in the Ver family. Every ProVer value sorts before every Ver
    ''' value as ordinal text, so a plain text maximum over both families always lands on a Ver
    ''' value.
    ''' </summary>
    Public Const DCAP_Version51 As String = "Ver2.37"


    ''' <summary>
    ''' Under ordinal string comparison every "ProVer" value sorts before every "Ver" value, because
    ''' 'P' (0x50) is less than 'V' (0x56). Text order alone does not interleave the two families.
    ''' </summary>
    Public Const DCAP_Version100 As String = "ProVer1.01"
    ''' <summary>
    ''' ProVer1.01 and ProVer1.02 differ only at index 9, where '1' is less than '2'.
    ''' </summary>
    Public Const DCAP_Version101 As String = "ProVer1.02"
    ''' <summary>
    ''' "ProVer1.02" is a prefix of this value, and "ProVer1.06" likewise of DCAP_Version107, so
    ''' only exact equality tells these pairs apart.
    ''' </summary>
    Public Const DCAP_Version102 As String = "ProVer1.021"
    Public Const DCAP_Version103 As String = "ProVer1.03"
    Public Const DCAP_Version104 As String = "ProVer1.04"
    Public Const DCAP_Version105 As String = "ProVer1.05"
    Public Const DCAP_Version106 As String = "ProVer1.06"
    ''' <summary>
    ''' ProVer1.061 falls between ProVer1.06 and ProVer1.07 under ordinal order, which matches its
    ''' place in the list.
    ''' </summary>
    Public Const DCAP_Version107 As String = "ProVer1.061"
    Public Const DCAP_Version108 As String = "ProVer1.07"
    Public Const DCAP_Version109 As String = "ProVer1.10"
    Public Const DCAP_Version110 As String = "ProVer1.11"
    ''' <summary>
    ''' The text goes from ProVer1.11 to ProVer1.121. Ordinal comparison first differs at index 9,
    ''' '1' against '2', so this value sorts after ProVer1.11.
    ''' </summary>
    Public Const DCAP_Version111 As String = "ProVer1.121"

    ''' <summary>
    ''' From here on, values have three dot-separated parts, and splitting on '.' gives pieces such
    ''' as "ProVer2", "01", "01". While the middle and last parts both have exactly two digits, text
    ''' order matches numeric order: ProVer2.01.17 sorts before ProVer2.02.01 because index 9
    ''' compares '1' with '2'.
    ''' </summary>
    Public Const DCAP_Version150 As String = "ProVer2.01.01"
    Public Const DCAP_Version151 As String = "ProVer2.01.02"
    Public Const DCAP_Version152 As String = "ProVer2.01.03"
    Public Const DCAP_Version153 As String = "ProVer2.01.04"
    Public Const DCAP_Version154 As String = "ProVer2.01.05"
    Public Const DCAP_Version155 As String = "ProVer2.01.06"
    Public Const DCAP_Version156 As String = "ProVer2.01.07"
    Public Const DCAP_Version157 As String = "ProVer2.01.08"
    Public Const DCAP_Version158 As String = "ProVer2.01.09"
    Public Const DCAP_Version159 As String = "ProVer2.01.10"
    Public Const DCAP_Version160 As String = "ProVer2.01.11"
    Public Const DCAP_Version161 As String = "ProVer2.01.12"
    Public Const DCAP_Version162 As String = "ProVer2.01.13"
    Public Const DCAP_Version163 As String = "ProVer2.01.14"
    Public Const DCAP_Version164 As String = "ProVer2.01.15"
    Public Const DCAP_Version165 As String = "ProVer2.01.16"
    Public Const DCAP_Version166 As String = "ProVer2.01.17"

    ''' <summary>
    ''' ProVer2.02.01 follows ProVer2.01.17. Compared part by part as numbers this is (2,1,17) &lt;
    ''' (2,2,1), the same order as the text.
    ''' </summary>
    Public Const DCAP_Version167 As String = "ProVer2.02.01"
    Public Const DCAP_Version168 As String = "ProVer2.02.02"
    Public Const DCAP_Version169 As String = "ProVer2.02.03"
    Public Const DCAP_Version170 As String = "ProVer2.02.04"
    Public Const DCAP_Version171 As String = "ProVer2.02.05"
    Public Const DCAP_Version172 As String = "ProVer2.02.06"
    Public Const DCAP_Version173 As String = "ProVer2.02.07"
    Public Const DCAP_Version174 As String = "ProVer2.02.08"
    Public Const DCAP_Version175 As String = "ProVer2.02.09"
    Public Const DCAP_Version176 As String = "ProVer2.02.10"
    Public Const DCAP_Version177 As String = "ProVer2.02.11"
    Public Const DCAP_Version178 As String = "ProVer2.02.12"

    Public Const DCAP_Version179 As String = "ProVer2.03.01"
    ''' <summary>
    ''' The last part jumps from 01 to 06 while the name suffix moves only from 179 to 180, so
    ''' suffixes do not follow the text.
    ''' </summary>
    Public Const DCAP_Version180 As String = "ProVer2.03.06"
    Public Const DCAP_Version181 As String = "ProVer2.03.07"
    Public Const DCAP_Version182 As String = "ProVer2.03.08"
    Public Const DCAP_Version183 As String = "ProVer2.03.09"
    Public Const DCAP_Version184 As String = "ProVer2.03.10"
    ''' <summary>
    ''' The last part goes from 10 to 12 here; no ProVer2.03.11 is declared.
    ''' </summary>
    Public Const DCAP_Version185 As String = "ProVer2.03.12"
    Public Const DCAP_Version186 As String = "ProVer2.03.13"
    Public Const DCAP_Version187 As String = "ProVer2.03.14"
    Public Const DCAP_Version188 As String = "ProVer2.03.15"
    Public Const DCAP_Version189 As String = "ProVer2.03.16"
    Public Const DCAP_Version190 As String = "ProVer2.03.17"
    Public Const DCAP_Version191 As String = "ProVer2.03.18"

    ''' <summary>
    ''' This group starts at last part 02, not 01.
    ''' </summary>
    Public Const DCAP_Version192 As String = "ProVer2.04.02"
    Public Const DCAP_Version193 As String = "ProVer2.04.03"
    Public Const DCAP_Version194 As String = "ProVer2.04.04"
    Public Const DCAP_Version195 As String = "ProVer2.04.05"
    ''' <summary>
    ''' Three-digit last parts break plain text ordering. "ProVer2.04.041" compares below
    ''' "ProVer2.04.05" because '4' is less than '5' in the second digit, although it is declared
    ''' after it. Parsing the last part as a number gives 41 &gt; 5 instead. "ProVer2.04.04" is also
    ''' a prefix of every "ProVer2.04.04x" value here.
    ''' </summary>
    Public Const DCAP_Version196 As String = "ProVer2.04.041"  '20141028　追加
    Public Const DCAP_Version197 As String = "ProVer2.04.042"
    Public Const DCAP_Version198 As String = "ProVer2.04.043"
    Public Const DCAP_Version199 As String = "ProVer2.04.044"
    Public Const DCAP_Version200 As String = "ProVer2.04.045"
    Public Const DCAP_Version201 As String = "ProVer2.04.046"
    Public Const DCAP_Version202 As String = "ProVer2.04.047"
    Public Const DCAP_Version203 As String = "ProVer2.04.048"

    ''' <summary>
    ''' This group starts at last part 14, and 15 is followed by 17.
    ''' </summary>
    Public Const DCAP_Version204 As String = "ProVer2.05.14"
    Public Const DCAP_Version205 As String = "ProVer2.05.15"
    Public Const DCAP_Version206 As String = "ProVer2.05.17"
    Public Const DCAP_Version207 As String = "ProVer2.05.18"
    Public Const DCAP_Version208 As String = "ProVer2.05.19"
    Public Const DCAP_Version209 As String = "ProVer2.05.20"
    Public Const DCAP_Version210 As String = "ProVer2.05.21"
    Public Const DCAP_Version211 As String = "ProVer2.05.22"
    Public Const DCAP_Version212 As String = "ProVer2.05.23"
    Public Const DCAP_Version213 As String = "ProVer2.05.24"
    Public Const DCAP_Version214 As String = "ProVer2.05.25"
    Public Const DCAP_Version215 As String = "ProVer2.05.26"
    Public Const DCAP_Version216 As String = "ProVer2.05.27"
    Public Const DCAP_Version217 As String = "ProVer2.05.28"
    Public Const DCAP_Version218 As String = "ProVer2.05.29"
    Public Const DCAP_Version219 As String = "ProVer2.05.30"
    Public Const DCAP_Version220 As String = "ProVer2.05.31"
    Public Const DCAP_Version221 As String = "ProVer2.05.32"

    ''' <summary>
    ''' ProVer2.06 runs from 01 through 30 without gaps, two digits each, so text order and numeric
    ''' order agree throughout.
    ''' </summary>
    Public Const DCAP_Version222 As String = "ProVer2.06.01"
    Public Const DCAP_Version223 As String = "ProVer2.06.02"
    Public Const DCAP_Version224 As String = "ProVer2.06.03"
    Public Const DCAP_Version225 As String = "ProVer2.06.04"
    Public Const DCAP_Version226 As String = "ProVer2.06.05"
    Public Const DCAP_Version227 As String = "ProVer2.06.06"
    Public Const DCAP_Version228 As String = "ProVer2.06.07"
    Public Const DCAP_Version229 As String = "ProVer2.06.08"
    Public Const DCAP_Version230 As String = "ProVer2.06.09"
    Public Const DCAP_Version231 As String = "ProVer2.06.10"
    Public Const DCAP_Version232 As String = "ProVer2.06.11"
    Public Const DCAP_Version233 As String = "ProVer2.06.12"
    Public Const DCAP_Version234 As String = "ProVer2.06.13"
    Public Const DCAP_Version235 As String = "ProVer2.06.14"
    Public Const DCAP_Version236 As String = "ProVer2.06.15"
    Public Const DCAP_Version237 As String = "ProVer2.06.16"
    Public Const DCAP_Version238 As String = "ProVer2.06.17"
    Public Const DCAP_Version239 As String = "ProVer2.06.18"
    Public Const DCAP_Version240 As String = "ProVer2.06.19"
    Public Const DCAP_Version241 As String = "ProVer2.06.20"
    Public Const DCAP_Version242 As String = "ProVer2.06.21"
    Public Const DCAP_Version243 As String = "ProVer2.06.22"
    Public Const DCAP_Version244 As String = "ProVer2.06.23"
    Public Const DCAP_Version245 As String = "ProVer2.06.24"
    Public Const DCAP_Version246 As String = "ProVer2.06.25"
    Public Const DCAP_Version247 As String = "ProVer2.06.26"
    Public Const DCAP_Version248 As String = "ProVer2.06.27"
    Public Const DCAP_Version249 As String = "ProVer2.06.28"
    Public Const DCAP_Version250 As String = "ProVer2.06.29"
    Public Const DCAP_Version251 As String = "ProVer2.06.30"

    Public Const DCAP_Version252 As String = "ProVer2.07.01"
    Public Const DCAP_Version253 As String = "ProVer2.07.02"
    Public Const DCAP_Version254 As String = "ProVer2.07.03"
    Public Const DCAP_Version255 As String = "ProVer2.07.04"
    Public Const DCAP_Version256 As String = "ProVer2.07.05"
    Public Const DCAP_Version257 As String = "ProVer2.07.06"
    Public Const DCAP_Version258 As String = "ProVer2.07.07"
    Public Const DCAP_Version259 As String = "ProVer2.07.08"
    Public Const DCAP_Version260 As String = "ProVer2.07.09"
    Public Const DCAP_Version261 As String = "ProVer2.07.10"
    Public Const DCAP_Version262 As String = "ProVer2.07.11"
    Public Const DCAP_Version263 As String = "ProVer2.07.12"
    Public Const DCAP_Version264 As String = "ProVer2.07.13"
    Public Const DCAP_Version265 As String = "ProVer2.07.14"
    Public Const DCAP_Version266 As String = "ProVer2.07.15"
    Public Const DCAP_Version267 As String = "ProVer2.07.16"
    Public Const DCAP_Version268 As String = "ProVer2.07.17"

    ''' <summary>
    ''' Blank lines split the ProVer2.08 run into groups of different sizes, but the text runs
    ''' without gaps from 01 to 37 across them.
    ''' </summary>
    Public Const DCAP_Version269 As String = "ProVer2.08.01"
    Public Const DCAP_Version270 As String = "ProVer2.08.02"
    Public Const DCAP_Version271 As String = "ProVer2.08.03"
    Public Const DCAP_Version272 As String = "ProVer2.08.04"
    Public Const DCAP_Version273 As String = "ProVer2.08.05"
    Public Const DCAP_Version274 As String = "ProVer2.08.06"
    Public Const DCAP_Version275 As String = "ProVer2.08.07"
    Public Const DCAP_Version276 As String = "ProVer2.08.08"
    Public Const DCAP_Version277 As String = "ProVer2.08.09"
    Public Const DCAP_Version278 As String = "ProVer2.08.10"
    Public Const DCAP_Version279 As String = "ProVer2.08.11"
    Public Const DCAP_Version280 As String = "ProVer2.08.12"
    Public Const DCAP_Version281 As String = "ProVer2.08.13"
    Public Const DCAP_Version282 As String = "ProVer2.08.14"
    Public Const DCAP_Version283 As String = "ProVer2.08.15"
    Public Const DCAP_Version284 As String = "ProVer2.08.16"
    Public Const DCAP_Version285 As String = "ProVer2.08.17"
    Public Const DCAP_Version286 As String = "ProVer2.08.18"
    Public Const DCAP_Version287 As String = "ProVer2.08.19"

    Public Const DCAP_Version288 As String = "ProVer2.08.20"
    Public Const DCAP_Version289 As String = "ProVer2.08.21"

    Public Const DCAP_Version290 As String = "ProVer2.08.22"
    Public Const DCAP_Version291 As String = "ProVer2.08.23"
    Public Const DCAP_Version292 As String = "ProVer2.08.24"

    Public Const DCAP_Version293 As String = "ProVer2.08.25"
    Public Const DCAP_Version294 As String = "ProVer2.08.26"

    Public Const DCAP_Version295 As String = "ProVer2.08.27"

    Public Const DCAP_Version296 As String = "ProVer2.08.28"
    Public Const DCAP_Version297 As String = "ProVer2.08.29"
    Public Const DCAP_Version298 As String = "ProVer2.08.30"
    Public Const DCAP_Version299 As String = "ProVer2.08.31"

    Public Const DCAP_Version300 As String = "ProVer2.08.32"
    Public Const DCAP_Version301 As String = "ProVer2.08.33"
    Public Const DCAP_Version302 As String = "ProVer2.08.34"
    Public Const DCAP_Version303 As String = "ProVer2.08.35"
    Public Const DCAP_Version304 As String = "ProVer2.08.36"
    Public Const DCAP_Version305 As String = "ProVer2.08.37"

    ''' <summary>
    ''' This value and ProVer3.01.00 are the only ones whose last part is 00.
    ''' </summary>
    Public Const DCAP_Version306 As String = "ProVer2.09.00"
    Public Const DCAP_Version307 As String = "ProVer2.09.01"
    Public Const DCAP_Version308 As String = "ProVer2.09.02"
    Public Const DCAP_Version309 As String = "ProVer2.09.03"
    Public Const DCAP_Version310 As String = "ProVer2.09.04"
    Public Const DCAP_Version311 As String = "ProVer2.09.05"
    Public Const DCAP_Version312 As String = "ProVer2.09.06"
    Public Const DCAP_Version313 As String = "ProVer2.09.07"
    Public Const DCAP_Version314 As String = "ProVer2.09.08"
    Public Const DCAP_Version315 As String = "ProVer2.09.09"
    Public Const DCAP_Version316 As String = "ProVer2.09.10"
    Public Const DCAP_Version317 As String = "ProVer2.09.11"
    Public Const DCAP_Version318 As String = "ProVer2.09.12"
    Public Const DCAP_Version319 As String = "ProVer2.09.13"
    Public Const DCAP_Version320 As String = "ProVer2.09.14"
    Public Const DCAP_Version321 As String = "ProVer2.09.15"
    Public Const DCAP_Version322 As String = "ProVer2.09.16"
    Public Const DCAP_Version323 As String = "ProVer2.09.17"
    Public Const DCAP_Version324 As String = "ProVer2.09.18"
    Public Const DCAP_Version325 As String = "ProVer2.09.19"
    Public Const DCAP_Version326 As String = "ProVer2.09.20"
    Public Const DCAP_Version327 As String = "ProVer2.09.21"
    Public Const DCAP_Version328 As String = "ProVer2.09.22"

    Public Const DCAP_Version329 As String = "ProVer2.10.01"
    Public Const DCAP_Version330 As String = "ProVer2.10.02"
    Public Const DCAP_Version331 As String = "ProVer2.10.03"
    Public Const DCAP_Version332 As String = "ProVer2.10.04"
    Public Const DCAP_Version333 As String = "ProVer2.10.05"
    Public Const DCAP_Version334 As String = "ProVer2.10.06"
    Public Const DCAP_Version335 As String = "ProVer2.10.07"
    Public Const DCAP_Version336 As String = "ProVer2.10.08"
    Public Const DCAP_Version337 As String = "ProVer2.10.09"
    Public Const DCAP_Version338 As String = "ProVer2.10.10"
    Public Const DCAP_Version339 As String = "ProVer2.10.11"
    Public Const DCAP_Version340 As String = "ProVer2.10.12"
    Public Const DCAP_Version341 As String = "ProVer2.10.13"
    Public Const DCAP_Version342 As String = "ProVer2.10.14"
    Public Const DCAP_Version343 As String = "ProVer2.10.15"
    Public Const DCAP_Version344 As String = "ProVer2.10.16"
    Public Const DCAP_Version345 As String = "ProVer2.10.17"
    Public Const DCAP_Version346 As String = "ProVer2.10.18"
    Public Const DCAP_Version347 As String = "ProVer2.10.19"
    Public Const DCAP_Version348 As String = "ProVer2.10.20"
    Public Const DCAP_Version349 As String = "ProVer2.10.21"
    Public Const DCAP_Version350 As String = "ProVer2.10.22"
    Public Const DCAP_Version351 As String = "ProVer2.10.23"
    Public Const DCAP_Version352 As String = "ProVer2.10.24"
    Public Const DCAP_Version353 As String = "ProVer2.10.25"
    Public Const DCAP_Version354 As String = "ProVer2.10.26"
    Public Const DCAP_Version355 As String = "ProVer2.10.27"

    ''' <summary>
    ''' ProVer2.10.28 ends the 2.10 run, yet it sits in the block with the 2.11 values; the blank
    ''' lines do not follow the middle part.
    ''' </summary>
    Public Const DCAP_Version356 As String = "ProVer2.10.28"
    Public Const DCAP_Version357 As String = "ProVer2.11.01"
    Public Const DCAP_Version358 As String = "ProVer2.11.02"
    Public Const DCAP_Version359 As String = "ProVer2.11.03"
    Public Const DCAP_Version360 As String = "ProVer2.11.04"
    Public Const DCAP_Version361 As String = "ProVer2.11.05"
    Public Const DCAP_Version362 As String = "ProVer2.11.06"
    Public Const DCAP_Version363 As String = "ProVer2.11.07"
    Public Const DCAP_Version364 As String = "ProVer2.11.08"
    Public Const DCAP_Version365 As String = "ProVer2.11.09"
    Public Const DCAP_Version366 As String = "ProVer2.11.10"
    Public Const DCAP_Version367 As String = "ProVer2.11.11"
    Public Const DCAP_Version368 As String = "ProVer2.11.12"
    Public Const DCAP_Version369 As String = "ProVer2.11.13"
    Public Const DCAP_Version370 As String = "ProVer2.11.14"
    Public Const DCAP_Version371 As String = "ProVer2.11.15"
    Public Const DCAP_Version372 As String = "ProVer2.11.16"
    Public Const DCAP_Version373 As String = "ProVer2.11.17"
    Public Const DCAP_Version374 As String = "ProVer2.11.18"
    Public Const DCAP_Version375 As String = "ProVer2.11.19"
    Public Const DCAP_Version376 As String = "ProVer2.11.20"
    Public Const DCAP_Version377 As String = "ProVer2.11.21"
    Public Const DCAP_Version378 As String = "ProVer2.11.22"
    Public Const DCAP_Version379 As String = "ProVer2.11.23"
    Public Const DCAP_Version380 As String = "ProVer2.11.24"
    Public Const DCAP_Version381 As String = "ProVer2.11.25"
    Public Const DCAP_Version382 As String = "ProVer2.11.26"
    Public Const DCAP_Version383 As String = "ProVer2.11.27"
    Public Const DCAP_Version384 As String = "ProVer2.11.28"
    Public Const DCAP_Version385 As String = "ProVer2.11.29"


    Public Const DCAP_Version386 As String = "ProVer2.11.30"
    Public Const DCAP_Version387 As String = "ProVer2.11.31"
    Public Const DCAP_Version388 As String = "ProVer2.11.32"
    Public Const DCAP_Version389 As String = "ProVer2.11.33"
    Public Const DCAP_Version390 As String = "ProVer2.11.34"
    Public Const DCAP_Version391 As String = "ProVer2.11.35"
    Public Const DCAP_Version392 As String = "ProVer2.11.36"
    Public Const DCAP_Version393 As String = "ProVer2.11.37"
    Public Const DCAP_Version394 As String = "ProVer2.11.38"
    Public Const DCAP_Version395 As String = "ProVer2.11.39"
    Public Const DCAP_Version396 As String = "ProVer2.11.40"
    Public Const DCAP_Version397 As String = "ProVer2.11.41"
    Public Const DCAP_Version398 As String = "ProVer2.11.42"
    Public Const DCAP_Version399 As String = "ProVer2.11.43"

    Public Const DCAP_Version400 As String = "ProVer2.11.44"
    Public Const DCAP_Version401 As String = "ProVer2.11.45"
    Public Const DCAP_Version402 As String = "ProVer2.11.46"
    Public Const DCAP_Version403 As String = "ProVer2.11.47"
    Public Const DCAP_Version404 As String = "ProVer2.11.48"
    Public Const DCAP_Version405 As String = "ProVer2.11.49"
    Public Const DCAP_Version406 As String = "ProVer2.11.50"
    ''' <summary>
    ''' ProVer2.11.52 follows ProVer2.11.50, so 51 is skipped, while the name suffix moves only from
    ''' 406 to 407.
    ''' </summary>
    Public Const DCAP_Version407 As String = "ProVer2.11.52"
    Public Const DCAP_Version408 As String = "ProVer2.11.53"
    Public Const DCAP_Version409 As String = "ProVer2.11.54"
    Public Const DCAP_Version410 As String = "ProVer2.11.55"
    Public Const DCAP_Version411 As String = "ProVer2.11.56"
    Public Const DCAP_Version412 As String = "ProVer2.11.57"
    Public Const DCAP_Version413 As String = "ProVer2.11.58"
    Public Const DCAP_Version414 As String = "ProVer2.11.59"
    Public Const DCAP_Version415 As String = "ProVer2.11.60"
    Public Const DCAP_Version416 As String = "ProVer2.11.61"
    Public Const DCAP_Version417 As String = "ProVer2.11.62"
    Public Const DCAP_Version418 As String = "ProVer2.11.63"


    ''' <summary>
    ''' The name suffix skips 419, yet the text goes from ProVer2.11.63 to ProVer2.11.64 without a
    ''' gap.
    ''' </summary>
    Public Const DCAP_Version420 As String = "ProVer2.11.64"
    Public Const DCAP_Version421 As String = "ProVer2.11.65"
    Public Const DCAP_Version422 As String = "ProVer2.11.66"
    Public Const DCAP_Version423 As String = "ProVer2.11.67"
    Public Const DCAP_Version424 As String = "ProVer2.11.68"
    Public Const DCAP_Version425 As String = "ProVer2.11.69"
    Public Const DCAP_Version426 As String = "ProVer2.11.70"
    Public Const DCAP_Version427 As String = "ProVer2.11.71"
    Public Const DCAP_Version428 As String = "ProVer2.11.72"
    Public Const DCAP_Version429 As String = "ProVer2.11.73"
    Public Const DCAP_Version430 As String = "ProVer2.11.74"
    Public Const DCAP_Version431 As String = "ProVer2.11.75"
    Public Const DCAP_Version432 As String = "ProVer2.11.76"
    Public Const DCAP_Version433 As String = "ProVer2.11.77"
    Public Const DCAP_Version434 As String = "ProVer2.11.78"
    Public Const DCAP_Version435 As String = "ProVer2.11.79"
    Public Const DCAP_Version436 As String = "ProVer2.11.80"
    Public Const DCAP_Version437 As String = "ProVer2.11.81"
    ''' <summary>
    ''' ProVer2.11.82 is the highest 2.xx value. Its last part is still two digits, so ordinal order
    ''' holds within the run.
    ''' </summary>
    Public Const DCAP_Version438 As String = "ProVer2.11.82"


    ''' <summary>
    ''' The major part changes from 2 to 3. Compared with ProVer2.11.82, the text first differs at
    ''' index 6, '2' against '3'.
    ''' </summary>
    Public Const DCAP_Version439 As String = "ProVer3.00.01"
    Public Const DCAP_Version440 As String = "ProVer3.00.02"
    Public Const DCAP_Version441 As String = "ProVer3.00.03"
    Public Const DCAP_Version442 As String = "ProVer3.00.04"
    Public Const DCAP_Version443 As String = "ProVer3.00.05"
    Public Const DCAP_Version444 As String = "ProVer3.00.06"
    Public Const DCAP_Version445 As String = "ProVer3.00.07"
    Public Const DCAP_Version446 As String = "ProVer3.00.08"
    Public Const DCAP_Version447 As String = "ProVer3.00.09"
    Public Const DCAP_Version448 As String = "ProVer3.00.10"

    Public Const DCAP_Version449 As String = "ProVer3.00.11"
    Public Const DCAP_Version450 As String = "ProVer3.00.12"
    Public Const DCAP_Version451 As String = "ProVer3.00.13"
    Public Const DCAP_Version452 As String = "ProVer3.00.14"
    Public Const DCAP_Version453 As String = "ProVer3.00.15"
    Public Const DCAP_Version454 As String = "ProVer3.00.16"
    Public Const DCAP_Version455 As String = "ProVer3.00.17"
    Public Const DCAP_Version456 As String = "ProVer3.00.18"
    Public Const DCAP_Version457 As String = "ProVer3.00.19"
    Public Const DCAP_Version458 As String = "ProVer3.00.20"
    Public Const DCAP_Version459 As String = "ProVer3.00.21"


    Public Const DCAP_Version460 As String = "ProVer3.00.22"
    Public Const DCAP_Version461 As String = "ProVer3.00.23"
    Public Const DCAP_Version462 As String = "ProVer3.00.24"
    Public Const DCAP_Version463 As String = "ProVer3.00.25"
    Public Const DCAP_Version464 As String = "ProVer3.00.26"
    Public Const DCAP_Version465 As String = "ProVer3.00.27"
    Public Const DCAP_Version466 As String = "ProVer3.00.28"
    Public Const DCAP_Version467 As String = "ProVer3.00.29"
    Public Const DCAP_Version468 As String = "ProVer3.00.30"
    Public Const DCAP_Version469 As String = "ProVer3.00.31"


    ''' <summary>
    ''' The 3.01 run starts at last part 00, directly after ProVer3.00.31.
    ''' </summary>
    Public Const DCAP_Version470 As String = "ProVer3.01.00"
    Public Const DCAP_Version471 As String = "ProVer3.01.01"
    Public Const DCAP_Version472 As String = "ProVer3.01.02"
    Public Const DCAP_Version473 As String = "ProVer3.01.03"
    Public Const DCAP_Version474 As String = "ProVer3.01.04"
    Public Const DCAP_Version475 As String = "ProVer3.01.05"
    Public Const DCAP_Version476 As String = "ProVer3.01.06"
    Public Const DCAP_Version477 As String = "ProVer3.01.07"
    Public Const DCAP_Version478 As String = "ProVer3.01.08"
    Public Const DCAP_Version479 As String = "ProVer3.01.09"

    Public Const DCAP_Version480 As String = "ProVer3.01.10"
    Public Const DCAP_Version481 As String = "ProVer3.01.11"
    Public Const DCAP_Version482 As String = "ProVer3.01.12"
    Public Const DCAP_Version483 As String = "ProVer3.01.13"
    Public Const DCAP_Version484 As String = "ProVer3.01.14"
    Public Const DCAP_Version485 As String = "ProVer3.01.15"
    Public Const DCAP_Version486 As String = "ProVer3.01.16"
    Public Const DCAP_Version487 As String = "ProVer3.01.17"
    Public Const DCAP_Version488 As String = "ProVer3.01.18"
    Public Const DCAP_Version489 As String = "ProVer3.01.19"

    Public Const DCAP_Version490 As String = "ProVer3.01.20"
    Public Const DCAP_Version491 As String = "ProVer3.01.21"
    Public Const DCAP_Version492 As String = "ProVer3.01.22"
    Public Const DCAP_Version493 As String = "ProVer3.01.23"
    Public Const DCAP_Version494 As String = "ProVer3.01.24"
    Public Const DCAP_Version495 As String = "ProVer3.01.25"
    Public Const DCAP_Version496 As String = "ProVer3.01.26"
    Public Const DCAP_Version497 As String = "ProVer3.01.27"
    Public Const DCAP_Version498 As String = "ProVer3.01.28"
    Public Const DCAP_Version499 As String = "ProVer3.01.29"

    Public Const DCAP_Version500 As String = "ProVer3.01.30"
    Public Const DCAP_Version501 As String = "ProVer3.01.31"
    Public Const DCAP_Version502 As String = "ProVer3.01.32"
    Public Const DCAP_Version503 As String = "ProVer3.01.33"
    Public Const DCAP_Version504 As String = "ProVer3.01.34"
    Public Const DCAP_Version505 As String = "ProVer3.01.35"
    Public Const DCAP_Version506 As String = "ProVer3.01.36"
    Public Const DCAP_Version507 As String = "ProVer3.01.37"
    Public Const DCAP_Version508 As String = "ProVer3.01.38"

    Public Const DCAP_Version509 As String = "ProVer3.02.01"
    Public Const DCAP_Version510 As String = "ProVer3.02.02"

    ''' <summary>
    ''' The name suffix jumps from 510 to 523, while the text goes from ProVer3.02.02 to
    ''' ProVer3.02.03 without a gap.
    ''' </summary>
    Public Const DCAP_Version523 As String = "ProVer3.02.03"

    ''' <summary>
    ''' The name suffix moves from 523 to 531 here, while the text steps from ProVer3.02.03 to
    ''' ProVer3.03.01.
    ''' </summary>
    Public Const DCAP_Version531 As String = "ProVer3.03.01"
    Public Const DCAP_Version532 As String = "ProVer3.03.02"
    Public Const DCAP_Version533 As String = "ProVer3.03.03"
    Public Const DCAP_Version534 As String = "ProVer3.03.04"
    Public Const DCAP_Version535 As String = "ProVer3.03.05"
    Public Const DCAP_Version536 As String = "ProVer3.03.06"
    Public Const DCAP_Version537 As String = "ProVer3.03.07"
    Public Const DCAP_Version538 As String = "ProVer3.03.08"
    Public Const DCAP_Version539 As String = "ProVer3.03.09"

    ''' <summary>
    ''' The text steps from ProVer3.03.09 to ProVer3.04.01 without a skipped value, although the
    ''' name suffix skips 540.
    ''' </summary>
    Public Const DCAP_Version541 As String = "ProVer3.04.01"
    Public Const DCAP_Version542 As String = "ProVer3.04.02"
    Public Const DCAP_Version543 As String = "ProVer3.04.03"
    Public Const DCAP_Version544 As String = "ProVer3.04.04"
    Public Const DCAP_Version545 As String = "ProVer3.04.05"
    Public Const DCAP_Version546 As String = "ProVer3.04.06"
    Public Const DCAP_Version547 As String = "ProVer3.04.07"
    Public Const DCAP_Version548 As String = "ProVer3.04.08"
    Public Const DCAP_Version549 As String = "ProVer3.04.09"
    Public Const DCAP_Version550 As String = "ProVer3.04.10"
    Public Const DCAP_Version551 As String = "ProVer3.04.11"
    Public Const DCAP_Version552 As String = "ProVer3.04.12"
    Public Const DCAP_Version553 As String = "ProVer3.04.13"
    Public Const DCAP_Version554 As String = "ProVer3.04.14"
    Public Const DCAP_Version555 As String = "ProVer3.04.15"
    Public Const DCAP_Version556 As String = "ProVer3.04.16"
    Public Const DCAP_Version557 As String = "ProVer3.04.17"
    Public Const DCAP_Version558 As String = "ProVer3.04.18"
    Public Const DCAP_Version559 As String = "ProVer3.04.19"
    Public Const DCAP_Version560 As String = "ProVer3.04.20"
    Public Const DCAP_Version561 As String = "ProVer3.04.21"
    Public Const DCAP_Version562 As String = "ProVer3.04.22"
    Public Const DCAP_Version563 As String = "ProVer3.04.23"
    Public Const DCAP_Version564 As String = "ProVer3.04.24"
    Public Const DCAP_Version565 As String = "ProVer3.04.25"
    Public Const DCAP_Version566 As String = "ProVer3.04.26"
    Public Const DCAP_Version567 As String = "ProVer3.04.27"
    Public Const DCAP_Version568 As String = "ProVer3.04.28"
    Public Const DCAP_Version569 As String = "ProVer3.04.29"
    Public Const DCAP_Version570 As String = "ProVer3.04.30"
    Public Const DCAP_Version571 As String = "ProVer3.04.31"
    Public Const DCAP_Version572 As String = "ProVer3.04.32"
    Public Const DCAP_Version573 As String = "ProVer3.04.33"
    Public Const DCAP_Version574 As String = "ProVer3.04.34"
    ''' <summary>
    ''' ProVer3.04.35 ends the 3.04 run, and the next value starts 3.05 at 01.
    ''' </summary>
    Public Const DCAP_Version575 As String = "ProVer3.04.35"

    Public Const DCAP_Version581 As String = "ProVer3.05.01"
    Public Const DCAP_Version582 As String = "ProVer3.05.02"
    Public Const DCAP_Version583 As String = "ProVer3.05.03"
    Public Const DCAP_Version584 As String = "ProVer3.05.04"
    Public Const DCAP_Version585 As String = "ProVer3.05.05"
    Public Const DCAP_Version586 As String = "ProVer3.05.06"
    Public Const DCAP_Version587 As String = "ProVer3.05.07"
    Public Const DCAP_Version588 As String = "ProVer3.05.08"
    Public Const DCAP_Version589 As String = "ProVer3.05.09"
    Public Const DCAP_Version590 As String = "ProVer3.05.10"
    Public Const DCAP_Version591 As String = "ProVer3.05.11"
    Public Const DCAP_Version592 As String = "ProVer3.05.12"
    Public Const DCAP_Version593 As String = "ProVer3.05.13"
    Public Const DCAP_Version594 As String = "ProVer3.05.14"
    Public Const DCAP_Version595 As String = "ProVer3.05.15"

    Public Const DCAP_Version596 As String = "ProVer3.06.01"
    Public Const DCAP_Version597 As String = "ProVer3.06.02"
    Public Const DCAP_Version598 As String = "ProVer3.06.03"
    Public Const DCAP_Version599 As String = "ProVer3.06.04"
    Public Const DCAP_Version600 As String = "ProVer3.06.05"
    Public Const DCAP_Version601 As String = "ProVer3.06.06"
    Public Const DCAP_Version602 As String = "ProVer3.06.07"
    Public Const DCAP_Version603 As String = "ProVer3.06.08"
    Public Const DCAP_Version604 As String = "ProVer3.06.09"
    Public Const DCAP_Version605 As String = "ProVer3.06.10"

    Public Const DCAP_Version606 As String = "ProVer3.06.11"
    Public Const DCAP_Version607 As String = "ProVer3.06.12"
    Public Const DCAP_Version608 As String = "ProVer3.06.13"
    Public Const DCAP_Version609 As String = "ProVer3.06.14"
    Public Const DCAP_Version610 As String = "ProVer3.06.15"
    Public Const DCAP_Version611 As String = "ProVer3.06.16"
    Public Const DCAP_Version612 As String = "ProVer3.06.17"
    Public Const DCAP_Version613 As String = "ProVer3.06.18"
    Public Const DCAP_Version614 As String = "ProVer3.06.19"
    Public Const DCAP_Version615 As String = "ProVer3.06.20"

    ''' <summary>
    ''' ProVer3.06.21 is the highest numbered value in the list apart from DCAP_VersionNoLimit.
    ''' </summary>
    Public Const DCAP_Version616 As String = "ProVer3.06.21"

    ''' <summary>
    ''' This is Nothing until assigned. Compare it with the constants above by exact equality,
    ''' because some of them are prefixes of others.
    ''' </summary>
    Public m_SaveVersion As String

    ''' <summary>
    ''' strSeparatorNew is fifteen '#' characters, so it contains strSeparator three times, at
    ''' offsets 0, 5 and 10. A search or split on the five-character form also fires inside the
    ''' fifteen-character one. To tell the two apart, test for the longer separator first.
    ''' </summary>
    Public Const strSeparator As String = "#####"
    ''' <summary>
    ''' String.Split on strSeparator breaks "a###############b" into four pieces, "a", "", "" and
    ''' "b". The two empty strings come from the back-to-back five-character matches inside the long
    ''' separator.
    ''' </summary>
    Public Const strSeparatorNew As String = "###############"
    ''' <summary>
    ''' The value contains no '#', so neither separator search can match inside it.
    ''' </summary>
    Public Const strRichTextFormat As String = "PhotomasterRichTextFormat"

    ''' <summary>
    ''' Its major part, 100, is above every listed major (3 at most), so a numeric comparison puts
    ''' it after all of them. An ordinal string comparison instead puts it before "ProVer2..." and
    ''' "ProVer3...", because '1' is less than both '2' and '3'.
    ''' </summary>
    Public Const DCAP_VersionNoLimit As String = "ProVer100.00.00"

    Public Const m_RegWordHeaderName As String = "フォトマスターⅡ登録語"
    ''' <summary>
    ''' A header written with either numeral matches only one of the two constants, so a check that
    ''' accepts both spellings has to compare with each.
    ''' </summary>
    Public Const m_RegWordHeaderNameEx As String = "フォトマスターII登録語"
    ''' <summary>
    ''' The value is a single folder-name component with no path separator, so
    ''' IO.Path.Combine(parent, m_PanoramaOrgPicSaveFolderNamePreSet) gives a direct child of
    ''' parent.
    ''' </summary>
    Public Const m_PanoramaOrgPicSaveFolderNamePreSet As String = "合成前写真"

#End Region

    ''' <summary>WriteObjectInfo の対象: 主画像 (0) と 豆図 (1) のオブジェクト (cAlbumObject.AlbumIndex, MamezuIndex)</summary>
    Public Const ObjectAlbum As Integer = AlbumIndex
    ''' <summary>
    ''' Because both are Const, AlbumIndex and MamezuIndex must be constant expressions, and their
    ''' values are fixed here at compile time.
    ''' </summary>
    Public Const ObjectMamezu As Integer = MamezuIndex

    ''' <summary>
    ''' Copies or moves (wFunc FO_COPY or FO_MOVE) a file with VB.NET's file calls, then through
    ''' SHFileOperation when that fails. True when the destination exists afterwards.
    ''' </summary>
    Public Function CopyOrMoveByVBNETAndSHFileOperation(ByVal strSrcFilePath As String, ByVal strDestFilePath As String, ByVal wFunc As Integer) As Boolean
        ' The structure is filled in only inside the Catch block. When the VB.NET call succeeds,
        ' it is never passed anywhere.
        Dim fileOp As New cAPIFunctions.SHFILEOPSTRUCT
        Try
            ' Only FO_COPY selects CopyFile. Every other wFunc value, not just FO_MOVE, takes the
            ' MoveFile branch, while the fallback passes wFunc through unchanged.
            If wFunc = cAPIFunctions.FO_COPY Then
                ' With overwrite True, an existing destination file is replaced rather than
                ' raising IOException. A missing source still throws FileNotFoundException, which
                ' sends control to the fallback.
                My.Computer.FileSystem.CopyFile(strSrcFilePath, strDestFilePath, True)
            Else
                ' After a successful move the source path no longer exists. Overwrite True lets
                ' the move replace a destination file that is already there.
                My.Computer.FileSystem.MoveFile(strSrcFilePath, strDestFilePath, True)
            End If
        Catch
            ' Only wFunc, pFrom and pTo are set, so every other member keeps the value it had when
            ' fileOp was created.
            fileOp.wFunc = wFunc
            ' pFrom is a list of names in which each name ends with a null and the whole list ends
            ' with one more. Appending two vbNullChar, as in "a.jpg" & vbNullChar & vbNullChar,
            ' makes a one-item list that stays terminated however the string is marshalled.
            fileOp.pFrom = strSrcFilePath & vbNullChar & vbNullChar
            ' pTo is terminated the same way. With a single source it names the destination file
            ' directly.
            fileOp.pTo = strDestFilePath & vbNullChar & vbNullChar
            ' The API's return value is ignored, and success is judged only by the FileExists
            ' check after the Try block. An exception thrown inside this Catch block is not caught
            ' here and leaves the function.
            cAPIFunctions.SHFileOperation(fileOp)
        End Try
        ' True means only that a file is at strDestFilePath afterwards. It does not show which
        ' attempt produced it, and for a move it does not check the source. FileExists returns
        ' False when the path names a directory.
        Return My.Computer.FileSystem.FileExists(strDestFilePath)
    End Function

End Module
