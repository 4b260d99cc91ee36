''' <summary>
''' Holds clipboard state for copied drawing objects and the index constants for the album and
''' Mamezu object sets.
''' </summary>
Module cAlbumObject
    ''' <summary>クリップボードにコピーされたオブジェクトを格納 2010/9/22 追加</summary>
    ''' <remarks></remarks>
    Public PastedObject() As Object
    ''' <summary>クリップボードにコピーされたオブジェクトのタイプを格納する配列 2010/9/22 追加</summary>
    ''' <remarks></remarks>
    Public PastedObjectType() As EnumObjectSelect
    ''' <summary>クリップボードにコピーされたオブジェクトが測定線の場合、測定線の情報を格納する配列 2010/9/22 追加</summary>
    ''' <remarks></remarks>
    Public PastedMeasureObject() As cMeasure

    ' Object Type Index : アルバム機能に於いて、主にオブジェクトの状態に該当するインデックスは 0 : アルバム 1 : マメ図 となっている
    Public Const AlbumIndex As Integer = 0
    ''' <summary>
    ''' 0 selects album objects and 1 selects Mamezu objects.
    ''' </summary>
    Public Const MamezuIndex As Integer = 1

    ''' <summary>コレクション内のゴミファイルを消去する 2010/1/20 追加</summary>
    ''' <remarks></remarks>
    Public Sub FreeCollection()
        ' Both object sets are cleared, album first, then Mamezu.
        cAlbumObjectArray.SubFreeCollection(AlbumIndex)
        cAlbumObjectArray.SubFreeCollection(MamezuIndex)
    End Sub

End Module
