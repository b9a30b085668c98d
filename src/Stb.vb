' Declares structures that mirror an STB structural-model file, and reads RC column and RC beam
' section data from such a file into the module-level StbColumn and StbBeam arrays. Each reader
' asks the user to pick a file, loads it as Shift-JIS text lines, and walks the lines with Boolean
' flags. The flags switch the reader between looking for a section header line and reading the
' figure and bar-arrangement lines that follow that header. Attribute values are read by removing
' double quotes, splitting on spaces and then on "=", and keeping only the digits of numeric
' values. Both readers append to their arrays and never clear them, so repeated calls add to what
' earlier calls left, and element 0 stays as the initial placeholder. The return codes are 0 for
' done, 1 for a caught exception, 2 for a cancelled dialog, and for beams 3 when a section lacked
' main-bar data.
Option Strict Off
Imports System.Text
Imports System.Text.RegularExpressions

Module Stb
    ''' <summary>
    ''' Root record that ties together the common data, model nodes, both axis sets, stories,
    ''' members and sections. The public field stb holds one, but neither reader in this module
    ''' writes to it.
    ''' </summary>
    Public Structure StbInformation
        Dim strVer As String    'バージョン
        Dim StbCommon As StbCommon
        Dim StbModel As Node
        Dim StbX_Axes As Axes
        Dim StbY_Axes As Axes
        ''' <summary>
        ''' Dynamic array with one entry per story. It stays Nothing until something ReDims it.
        ''' </summary>
        Dim StbStories() As Stories
        Dim StbMembers As Members
        Dim StbSections As Section
    End Structure

    'Commonの情報
    Public Structure StbCommon
        Dim strProject As String    'プロジェクト
        Dim strAppName As String    'アプリケーション名
        Dim strConcrete_Strength As String 'コンクリート強度
        ''' <summary>
        ''' Holds one strength string per bar size, with each size from D10 to D41 as a named field.
        ''' </summary>
        Dim StbReinforcement_Strength_List As Strength_List '鉄筋強度リスト
    End Structure

    'Model情報
    Public Structure Node
        Dim dblGlid As Points   '通り芯交点座標
        Dim strKind As String   'Gコピー？座標点種類
        Dim lngIdMember As Long  '柱Gコピー？のときの部材に一致するm_id
    End Structure

    '軸情報
    Public Structure Axes
        Dim lngId As Long           '軸id
        Dim strName As String       '通り芯名称
        Dim dblDistance As Double   '通り芯間の距離[mm]
        ''' <summary>
        ''' Dynamic array of node ids lying on this axis line. It is Nothing until it is sized.
        ''' </summary>
        Dim Nodeid_List() As Long   '通り芯を含むnodeidのリスト
    End Structure

    '階情報
    Public Structure Stories
        Dim lngId As Long           '階id
        Dim strName As String       '階名称
        Dim strKind As Double       '階高[mm]
        Dim strConcrete_strength As String '階のコンクリート強度
        ''' <summary>
        ''' Node ids placed on this story, held as a dynamic array like the axis list.
        ''' </summary>
        Dim Nodeid_List() As Long   '階に配置されるnodeid_list
    End Structure

    '部材情報
    Public Structure Members
        ''' <summary>
        ''' Each member kind is kept in its own dynamic array, so each can be sized and read on its
        ''' own.
        ''' </summary>
        Dim StbFootings() As Footing
        Dim StbColumns() As Column
        Dim StbGirders() As Girder
        Dim StbWalls() As Wall
        Dim StbBeams() As Beam
        Dim StbSlabs() As Slab
        Dim StbBraces() As Brace
    End Structure

    ''' <summary>
    ''' Carries its own id next to the three coordinates, so a point can be matched by id rather
    ''' than by position.
    ''' </summary>
    Public Structure Points
        Dim lngId As Long
        Dim dblX As Double      'X座標
        Dim dblY As Double      'Y座標
        Dim dblZ As Double      'Z座標
    End Structure

    'Section情報
    Public Structure Section
        ''' <summary>
        ''' Parallel holder of section arrays. Members refer to these sections through their
        ''' lngIdSection value.
        ''' </summary>
        Dim StbFoundation() As SecFoundation_RC    '基礎断面
        Dim StbSecColumn_RC() As SecColumn_RC     '柱断面
        Dim StbSecBeam_RC() As SecBeam_RC        '梁断面
        Dim StbSecWall_RC() As SecWall_RC        '壁断面
        Dim StbSecSlab_RC() As SecSlab_RC        '床断面
        Dim StbSecOpen_RC() As SecOpen_RC        '開口断面
    End Structure

    ''' <summary>
    ''' A column is located by two node ids, bottom and top, and is tied to a section through
    ''' lngIdSection.
    ''' </summary>
    Public Structure Column 'v1.1
        Dim lngId As Long               '識別id
        Dim strName As String           '柱名称
        Dim lngIdNode_bottom As Long    '下端ノードid
        Dim lngIdNode_top As Long       '上端ノードid
        Dim dblRotate As Double         '柱心回転角
        Dim lngIdSection As Long        '断面id
        Dim strKind_structure As String 'st_bracket 構造種別
        Dim dblOffsetX As Double        'm_OffsetX 柱X軸方向オフセット量
        Dim dblOffsetY As Double        'm_OffsetY 柱Y軸方向オフセット量
        Dim dblLevelBottom As Double    '柱脚レベル
    End Structure

    ''' <summary>
    ''' Its field layout matches Beam field for field, so code that handles one can be written for
    ''' the other.
    ''' </summary>
    Public Structure Girder 'v1.1
        Dim lngId As Long               '識別id
        Dim strName As String           '梁名称
        Dim lngIdNode_start As Long     's_nodeid 始端側ノードid
        Dim lngIdNode_end As Long       'e_nodeid 終端側ノードid
        Dim dblRotate As Double         '梁心回転角
        Dim lngIdSection As Long        '断面id
        Dim strKind_structure As String 'st_bracket 構造種別
        Dim blnIsFoundation As Boolean  '基礎梁?
        Dim dblOffset As Double         'm_OffsetX 梁レベルからのオフセット量
        Dim dblLevel As Double          '梁レベル
        Dim strType_haunch_H As String  'typeHaunch_H ハンチ種別

    End Structure

    ''' <summary>
    ''' Unlike the line members, a wall keeps its outline as a list of node ids and carries a single
    ''' opening record.
    ''' </summary>
    Public Structure Wall 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '壁名称
        Dim lngIdSection As Long            '断面id
        Dim strKind_structure As String     'st_bracket 構造種別
        Dim dblOffset As Double             'm_Offset 壁レベルからのオフセット量
        Dim dblLevel As Double              '壁レベル
        Dim strType_haunch_H As String      'typeHaunch_H ハンチ種別
        Dim strKind_layout As String        'kind_layout 壁配置
        Dim strKind_wall As String          '壁種別
        ''' <summary>
        ''' Wrapped in Node_id so that the id array can be stored as one field of the structure.
        ''' </summary>
        Dim Nodeid_List As Node_id          'フレーム構成寸法の始終点
        Dim stbOpen As Open                 '開口情報
    End Structure

    ''' <summary>
    ''' Keeps both a node-id list and a separate offset list. Nothing in this module links the
    ''' entries of the two lists.
    ''' </summary>
    Public Structure Slab 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '床名称
        Dim lngIdSection As Long            '断面id
        Dim strKind_structure As String     'st_bracket 構造種別
        Dim strKind_Slab As String          'kind_slab 床種別
        Dim dblLevel As Double              '床レベル
        Dim blnIsFoundation As Boolean      '基礎床？
        Dim Nodeid_List As Node_id                    '節点idの生存情報？向きとか
        Dim StbSlabOffsetList() As SlabOffsetList  '各節点の向き情報
    End Structure

    ''' <summary>
    ''' Stores X, Y and Z offsets and a support condition separately for each end, start and end.
    ''' </summary>
    Public Structure Brace 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '符号
        Dim lngIdNode_start As Long         's_nodeid 始端側ノードid
        Dim lngIdNode_end As Long           'e_nodeid 終端側ノードid
        Dim dblRotate As Double             '回転角
        Dim lngIdSection As Long            '断面id
        Dim strKind_structure As String     'st_bracket 構造種別
        Dim dblOffset_start_X As Double     'm_OffsetX 始端側節点X方向オフセット量
        Dim dblOffset_start_Y As Double     'm_OffsetY 始端側節点Y方向オフセット量
        Dim dblOffset_start_Z As Double     'm_OffsetZ 始端側節点Z方向オフセット量
        Dim dblOffset_end_X As Double       'm_OffsetX 終端側節点X方向オフセット量
        Dim dblOffset_end_Y As Double       'm_OffsetY 終端側節点Y方向オフセット量
        Dim dblOffset_end_Z As Double       'm_OffsetZ 終端側節点Z方向オフセット量
        Dim strCondition_start As String    'condition_start 始端側節点支持条件
        Dim strCondition_end As String      'condition_end 終端側節点支持条件
    End Structure

    ''' <summary>
    ''' Same fields as Girder.
    ''' </summary>
    Public Structure Beam 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '梁名称
        Dim lngIdNode_start As Long         's_nodeid 始端側ノードid
        Dim lngIdNode_end As Long           'e_nodeid 終端側ノードid
        Dim dblRotate As Double             '梁心回転角
        Dim lngIdSection As Long            '断面id
        Dim strKind_structure As String     'st_bracket 構造種別
        Dim blnIsFoundation As Boolean      '基礎梁？
        Dim dblOffset As Double             'm_OffsetX 梁レベルからのオフセット量
        Dim dblLevel As Double              '梁レベル
        Dim strType_haunch_H As String      'typeHaunch_H ハンチ種別
    End Structure

    ''' <summary>
    ''' Stands on a single node. The X and Y offsets place the footing center relative to that node.
    ''' </summary>
    Public Structure Footing 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '符号
        Dim lngIdNode As Long               '基礎ノードid
        Dim dblRotate As Double             '基礎芯回転角
        Dim lngIdSection As Long            '断面id
        Dim dblOffsetX As Double            'X軸基礎芯座標
        Dim dblOffsetY As Double            'Y軸基礎芯座標
        Dim dblLevelBottom As Double        '基礎レベル
    End Structure

    ''' <summary>
    ''' Exists only so that a Long array can be nested as a field in Wall and Slab.
    ''' </summary>
    Public Structure Node_id 'v1.1
        Dim lngId() As Long                 '節点id
    End Structure

    Public Structure SlabOffsetList 'v1.1
        Dim dblX As Double
        Dim dblY As Double
    End Structure

    Public Structure Strength_List
        Dim strD10 As String
        Dim strD13 As String
        Dim strD16 As String
        Dim strD19 As String
        Dim strD22 As String
        Dim strD25 As String
        Dim strD29 As String
        Dim strD32 As String
        Dim strD35 As String
        Dim strD38 As String
        Dim strD41 As String

    End Structure

    ''' <summary>
    ''' Pairs one figure record with one arrangement record. The column and beam sections below use
    ''' the same pairing.
    ''' </summary>
    Public Structure SecFoundation_RC 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '断面名称
        Dim strStrength_concrete As String  'コンクリート強度
        Dim StbSecFigure As Foundation_RC_Figure               '形状寸法
        Dim StbSecBar_Arrangement As Foundation_RC_Arrangement     '配筋情報
    End Structure

    Public Structure Foundation_RC_Figure 'v1.1
        Dim dblDX As Double                  'フレーム構成寸法の幅
        Dim dblDY As Double                  'フレーム構成寸法の下レベルからのシフト量
        Dim dblDepth_base As Double          '基礎の深さ
        Dim dblDepth_tip As Double           '基礎の天端から床までの長さ
    End Structure

    Public Structure Foundation_RC_Arrangement 'v1.1
        Dim strPos As String                  '鉄筋位置
        Dim strStrength As String             'コンクリート強度
        Dim lngCount As Long                  '本数
    End Structure

    ''' <summary>
    ''' Schema-side mirror of the attributes that Stb_Open_Column reads from a StbSecColumn_RC line.
    ''' The reader stores them in RC_Column fields instead of this structure.
    ''' </summary>
    Public Structure SecColumn_RC 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '断面名称
        Dim strFloor As String              'その断面が属する階を鉄筋で表現
        Dim strKind_column As String        '種別
        Dim strReinforcement_main As String  'D_reinforcement_main 主筋径
        Dim strD_reinforcement_band As String  'D_reinforcement_band フープ径
        Dim strD_bar_spacing As String       'D_bar_spacing 間隔筋径
        Dim strStrength_concrete As String  'コンクリート強度
        Dim strStrength_reinforcement_main As String  'strength_reinforcement_main 主筋強度
        Dim strStrength_reinforcement_2nd_main As String  'strength_reinforcement_2nd_main 副筋強度
        Dim strStrength_reinforcement_axial As String  'strength_reinforcement_axial 軸方向副筋強度
        Dim strStrength_reinforcement_band As String  'strength_reinforcement_band フープ強度
        Dim strStrength_bar_spacing As String  'strength_bar_spacing 間隔筋強度
        Dim dblDepth_cover_start_X As Double  'depth_cover_start_X かぶり厚 始端X方向
        Dim dblDepth_cover_end_X As Double   'depth_cover_end_X かぶり厚 終端X方向
        Dim dblDepth_cover_start_Y As Double 'depth_cover_start_Y かぶり厚 始端Y方向
        Dim dblDepth_cover_end_Y As Double   'depth_cover_end_Y かぶり厚 終端Y方向
        Dim strKind_reinforcement_corner As String 'kind_reinforcement_corner 主筋径
        Dim StbSecFigure As Column_RC_Figure  '形状寸法
        Dim StbSecBar_Arrangement As Column_RC_Arrangement  '配筋情報
    End Structure

    ''' <summary>
    ''' Holds the two plan dimensions that Stb_Open_Column reads, by position, from the line after
    ''' the figure tag.
    ''' </summary>
    Public Structure Column_RC_Figure 'v1.1
        Dim dblDX As Double                  'フレーム構成寸法の幅
        Dim dblDY As Double                  'フレーム構成寸法の下レベルからのシフト量
    End Structure

    ''' <summary>
    ''' Bar counts and hoop pitch are stored as read here. The column reader, by contrast, subtracts
    ''' 2 from the band counts.
    ''' </summary>
    Public Structure Column_RC_Arrangement 'v1.1
        Dim lngCount_main_X_1st As Long         '主筋本数_1段_X軸
        Dim lngCount_main_Y_1st As Long         '主筋本数_1段_Y軸
        Dim lngCount_main_total As Long         '主筋本数_全体
        Dim lngPitch_band As Long               'pitch_band フープピッチ
        Dim lngCount_band_dir_X As Long         'count_band_dir_X X方向中子本数
        Dim lngCount_band_dir_Y As Long         'count_band_dir_Y Y方向中子本数
    End Structure

    ''' <summary>
    ''' Covers are kept as strings here. The beam reader parses them into numbers and enforces a
    ''' minimum cover.
    ''' </summary>
    Public Structure SecBeam_RC 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '断面名称
        Dim strFloor As String              'その断面が属する階を鉄筋で表現
        Dim strKind_beam As String       'kind_beam
        Dim strIsFoundation As String       'isFoundation 基礎梁かどうか
        Dim strIsCanti As String            'iacanti 片持ち梁かどうか
        Dim strD_reinforcement_main As String  'D_reinforcement_main 主筋径
        Dim strD_stirrup As String            'D_stirrup スターラップ
        Dim strD_reinforcement_web As String  'D_reinforcement_web 腹筋
        Dim strD_bar_spacing As String       'D_bar_spacing 間隔筋径
        Dim strStrength_concrete As String   'コンクリート強度
        Dim strStrength_reinforcement_main As String  'strength_reinforcement_main 主筋強度
        Dim strStrength_reinforcement_2nd_main As String  'strength_reinforcement_2nd_main 副筋強度
        Dim strStrength_stirrup As String  'strength_stirrup スターラップ
        Dim strStrength_reinforcement_web As String  'strength_reinforcement_web 腹筋強度
        Dim strStrength_bar_spacing As String  '間隔筋強度
        Dim strDepth_cover_left As String  'Depth_cover_left 左側かぶり厚
        Dim strDepth_cover_right As String  'Depth_cover_right 右側かぶり厚
        Dim strDepth_cover_top As String  'Depth_cover_top 上かぶり厚
        Dim strDepth_cover_bottom As String  'Depth_cover_bottom 下かぶり厚
        Dim StbSecFigure As Beam_RC_Figure  '形状寸法
        Dim StbSecBar_Arrangement As Beam_RC_Arrangement  '配筋情報
    End Structure

    ''' <summary>
    ''' The haunch record nests the start, center and end sizes under the figure.
    ''' </summary>
    Public Structure Beam_RC_Figure 'v1.1
        Dim dblDX As Double                  'フレーム構成寸法の幅
        Dim dblDY As Double                  'フレーム構成寸法の下レベルからのシフト量
        Dim Haunch As Beam_RC_haunch    '梁ハンチ情報
    End Structure

    Public Structure Beam_RC_haunch
        Dim dblWidth_start As Double '幅_始端
        Dim dblDepth_start As Double '成_始端
        Dim dblWidth_center As Double '幅_中央
        Dim dblDepth_center As Double '成_中央
        Dim dblWidth_end As Double '幅_終端
        Dim dblDepth_end As Double '成_終端
    End Structure

    ''' <summary>
    ''' Holds one array entry per position record (start, center, end) next to the per-position
    ''' sizes.
    ''' </summary>
    Public Structure Beam_RC_Arrangement 'v1.1
        Dim dblWidth_start As Double                  '幅_始端
        Dim dblDepth_start As Double                  '成_始端
        Dim dblWidth_center As Double                  '幅_中央
        Dim dblDepth_center As Double                  '成_中央
        Dim dblWidth_end As Double                  '幅_終端
        Dim dblDepth_end As Double                  '成_終端
        Dim StbSecBeam_Start_Center_End_Section() As Start_Center_End_Section
    End Structure

    ''' <summary>
    ''' One record per position. strPos names which position the record belongs to.
    ''' </summary>
    Public Structure Start_Center_End_Section
        Dim strPos As String    '位置
        Dim lngCount_main_top_1st As Long    '上端筋1段あたりの本数
        Dim lngCount_main_bottom_1st As Long    '下端筋1段あたりの本数
        Dim lngCount_stirrup As Long            'スターラップ_組数
        Dim dblPitch_stirrup As Double         'スターラップ_ピッチ
        Dim lngCount_web As Long            '腹筋(水平方向)_組数
        Dim lngCount_bar_spacing As Long        '間隔筋_組数
        Dim lngPitch_bar_spacing As Long        '間隔筋_ピッチ
    End Structure

    ''' <summary>
    ''' A single-bar wall uses one arrangement entry. Wall_RC_Arrangement has fields for single and
    ''' double bars.
    ''' </summary>
    Public Structure SecWall_RC 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '断面名称
        Dim dblDepth As Double              'その断面の厚さ
        Dim strStrength_concrete As String  'コンクリート強度
        Dim StbSecBar_Arrangement() As Wall_RC_Arrangement  'その断面の鉄筋情報_単筋の場合は1つのみ
    End Structure

    ''' <summary>
    ''' Holds either the single-bar state or the inner state of a double-bar wall, each as a
    ''' Wall_State.
    ''' </summary>
    Public Structure Wall_RC_Arrangement 'v1.1
        Dim StbSecSingle As Wall_State   '単筋
        Dim StbSecDouble_Net As Wall_State   '複筋_内
    End Structure

    Public Structure Wall_State 'v1.1
        Dim strPos As String                  '鉄筋位置
        Dim strStrength As String             'コンクリート強度
        Dim strD As String                  '鉄筋呼び名
        Dim strPitch  As String
    End Structure

    ''' <summary>
    ''' The slab figure is only a thickness. The bar arrangement is an array, one entry per bar
    ''' position.
    ''' </summary>
    Public Structure SecSlab_RC 'v1.1
        Dim lngId As Long                   '識別id
        Dim strName As String               '断面名称
        Dim blnIsFoundation As Boolean      '基礎かどうか
        Dim blnIsCanti As Boolean           '片持ち床かどうか
        Dim strStrength_concrete As String  'コンクリート強度
        Dim StbSecFigure As Slab_RC_Figure                    '形状寸法
        Dim StbSecBar_Arrangement() As Slab_RC_Arrangement                     '配筋情報
    End Structure

    Public Structure Slab_RC_Figure 'v1.1
        Dim dblDepth As Double             '床の厚さ
    End Structure

    Public Structure Slab_RC_Arrangement 'v1.1
        Dim strPos As String                  '鉄筋位置
        Dim strStrength As String             'コンクリート強度
        Dim strD As String                  '鉄筋呼び名
        Dim strPitch  As String
    End Structure

    ''' <summary>
    ''' Unlike the other sections, this one keeps its id as a String.
    ''' </summary>
    Public Structure SecOpen_RC 'v1.1
        Dim sstrId As String
        Dim strName As String
        Dim StbSecOpen_Wall() As SecOpen_Wall                    '壁開口の情報
    End Structure

    Public Structure SecOpen_Wall 'v1.1
        Dim strPos As String                  '鉄筋位置
        Dim strStrength As String             'コンクリート強度
        Dim strD As String                  '鉄筋呼び名
        Dim lngCount As Long                  '本数
    End Structure

    '開口情報
    Public Structure Open 'v1.1
        Dim lngIdSection As Long            '断面id
        Dim lngPosition_X As Long           '開口位置(相対座標)
        Dim lngPosition_Y As Long           '開口位置(相対座標)
        Dim dblLenth_X As Double            '開口寸法
        Dim dblLenth_Y As Double            '開口寸法
        Dim dblRotate As Double             '開口の傾き(壁座標系から見た相対角度)
    End Structure

    ''' <summary>
    ''' Output of Stb_Open_Beam. Slot 0 is the declared placeholder, and each header line or
    ''' position record appends after it.
    ''' </summary>
    Public StbBeam(0) As RC_Beam_Array.RC_Beam
    ''' <summary>
    ''' Scratch array used by Stb_Open_Beam. Slots 1, 2 and 3 hold the start, center and end
    ''' variants of the current section, and slot 0 is unused.
    ''' </summary>
    Public workBeam(0) As RC_Beam_Array.RC_Beam
    ''' <summary>
    ''' Output of Stb_Open_Column. Each StbSecColumn_RC header line adds one entry after the
    ''' placeholder at index 0.
    ''' </summary>
    Public StbColumn(0) As RC_Column_array.RC_Column
    Public workColumn(0) As RC_Column_array.RC_Column
    ''' <summary>
    ''' Set to the full path of the file chosen in whichever reader ran last.
    ''' </summary>
    Public strAttachiFileName As String
    Public stb As StbInformation
    ''' <summary>
    ''' Reads every RC column section in a user-chosen STB file and appends one RC_Column per
    ''' section to StbColumn. It returns 0 when done, 2 if the dialog is cancelled, and 1 after
    ''' showing the message of any exception. A malformed number, such as an attribute with no
    ''' digits reaching CInt or CDbl, ends the read with code 1. In that case the entries appended
    ''' so far remain in StbColumn.
    ''' </summary>
    Public Function Stb_Open_Column() As Integer 'ver 8.0
        ' False while searching for a section header. True from a header until its closing
        ' bar-arrangement tag, while the figure and arrangement lines are read.
        Dim blnEnableIDRead As Boolean
        Dim blnEnableReadRC_Col_Figure As Boolean
        Dim blnEnableReadRC_Col_Bar_Arrangement As Boolean
        ' STB files are read as Shift-JIS so that Japanese names decode correctly. Text read with
        ' another encoding would produce garbled names.
        Dim enc As Encoding = Encoding.GetEncoding("shift_jis")
        Dim i As Integer
        Dim k As Long
        Dim str_shapes() As String
        Dim strData() As String

        Dim ofileDialog As New OpenFileDialog()
        Dim fName As String, strDatas() As String, strTemp As String

        blnEnableIDRead = False
        blnEnableReadRC_Col_Figure = False
        blnEnableReadRC_Col_Bar_Arrangement = False
        Try
            With ofileDialog
                .Filter = _
                 "STB files(*.stb)|*.stb|All Files(*.*)|*.*"
                .RestoreDirectory = True
                ' Only preselects the read-only checkbox. The file is then read in full with
                ' ReadAllLines and is never written.
                .ReadOnlyChecked = True
                .Title = "STBファイル読込"
            End With

            If ofileDialog.ShowDialog() = DialogResult.OK Then
                fName = ofileDialog.FileName
                ' The whole file is loaded up front as lines, so each loop step works on one
                ' complete line.
                strDatas = IO.File.ReadAllLines(fName, enc)
                strAttachiFileName = fName

            Else
                ' A cancelled dialog returns before any array is touched, so StbColumn stays as it
                ' was.
                Return 2
            End If
            ' Each line is handled either as a possible header or as part of the open section's
            ' body, depending on blnEnableIDRead.
            For k = 0 To UBound(strDatas)
                If blnEnableIDRead = False Then
                    'RC柱の断面
                    If InStr(strDatas(k), "<StbSecColumn_RC id=") <> 0 Then
                        '種別行を読み込めば、全情報を読み込むフラグ
                        str_shapes = Split(Replace(strDatas(k), Chr(34), ""), " ")
                        ' Appends a fresh entry before any attribute is read. All the With blocks
                        ' below then write to the entry at UBound.
                        ReDim Preserve StbColumn(UBound(StbColumn) + 1)
                        blnEnableIDRead = True
                        ' Starts at 1 because element 0 of the split is the part before the first
                        ' space, which is the tag or leading indentation.
                        For i = 1 To UBound(str_shapes)
                            '分解して集積
                            strData = Split(str_shapes(i), "=")
                            With StbColumn(UBound(StbColumn))
                                Select Case strData(0)
                                    Case "name"
                                        ' Assigns the name outright, so if name follows floor on
                                        ' the line, the floor prefix set earlier is overwritten.
                                        .strName = strData(1)
                                    Case "floor"
                                        ' Prefixes the floor to the name that is already stored.
                                        ' For example, name=C1 followed by floor=3F gives "3FC1".
                                        .strName = strData(1) & .strName
                                    Case "D_reinforcement_main"
                                        ' Removes every character that is not a digit, so "D25"
                                        ' becomes "25" and then 25.
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        ' One main-bar diameter feeds both the X-direction and the
                                        ' Y-direction diameter.
                                        .intDiameter_X = CInt(strTemp)
                                        .intDiameter_Y = CInt(strTemp)
                                    Case "D_reinforcement_2nd_main"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .intDiameter_X_Second = CInt(strTemp)
                                        .intDiameter_Y_Second = CInt(strTemp)

                                    Case "D_reinforcement_band"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .intHoop_Diameter = CInt(strTemp)

                                    Case "strength_concrete"
                                        .strStrength_concrete = strData(1)
                                    Case "strength_reinforcement_main"
                                        .strSyukin_Kind = strData(1)
                                    ' These attributes are listed so that they are read and then
                                    ' dropped on purpose.
                                    Case "strength_reinforcement_2nd_main", "strength_reinforcement_axial", "D_bar_spacing="
                                        '何もしない
                                    Case "strength_reinforcement_band"
                                        .strHoop_Kind = strData(1)
                                    Case "strength_bar_spacing"
                                        .strSubHoop_Kind = strData(1)
                                    Case "depth_cover_start_X"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        ' Covers use the same digit-only parsing as diameters
                                        ' before conversion to Double.
                                        .dblKaburi_L = CDbl(strTemp)
                                    Case "depth_cover_end_X"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_R = CDbl(strTemp)
                                    Case "depth_cover_start_Y"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_Top = CDbl(strTemp)
                                    Case "depth_cover_end_Y"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_Botom = CDbl(strTemp)
                                    ' Recognised, but nothing is stored for it.
                                    Case "kind_reinforcement_corner"
                                End Select
                            End With
                        Next
                    End If
                Else
                    '断面部分
                    If blnEnableReadRC_Col_Figure = True Then
                        '断面属性部分
                        str_shapes = Split(Replace(strDatas(k), Chr(34), ""), " ")
                        ' Unlike the header loop, every token from index 1 on must contain "=",
                        ' since strData(1) is read before the Select.
                        For i = 1 To UBound(str_shapes)
                            strData = Split(str_shapes(i), "=")
                            strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                            With StbColumn(UBound(StbColumn))
                                ' Taken by position: the first attribute is the X width and the
                                ' second is the Y width, whatever their names are.
                                Select Case i
                                    Case 1
                                        .dblWide_x = CDbl(strTemp)
                                    Case 2
                                        .dblWide_y = CDbl(strTemp)
                                End Select
                            End With
                        Next
                        blnEnableReadRC_Col_Figure = False
                    End If
                    ' Stays active for every line until the closing arrangement tag, so each line
                    ' in between is parsed. The closing line splits into a single token, so the
                    ' loop does nothing for it.
                    If blnEnableReadRC_Col_Bar_Arrangement = True Then
                        '断面属性部分
                        str_shapes = Split(Replace(strDatas(k), Chr(34), ""), " ")
                        For i = 1 To UBound(str_shapes)
                            strData = Split(str_shapes(i), "=")
                            ' Each value is reduced to its digits before the Select, so every case
                            ' receives a plain number string.
                            strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                            With StbColumn(UBound(StbColumn))
                                Select Case strData(0)
                                    Case "count_main_X_1st"
                                        .intX_Number = CInt(strTemp)
                                    Case "count_main_Y_1st"
                                        .intY_Number = CInt(strTemp)
                                    Case "count_main_total"
                                        'なにもしない
                                    Case "pitch_band"
                                        .intHoop_Pitch = CInt(strTemp)
                                    Case "count_band_dir_X"
                                        ' Subtracts 2 from the total band count. For example,
                                        ' count_band_dir_X=4 is stored as 2.
                                        .intNakago_Number_x = CInt(CDbl(strTemp) - 2)
                                    Case "count_band_dir_Y"
                                        .intNakago_Number_y = CInt(CDbl(strTemp) - 2)
                                End Select
                            End With
                        Next
                    End If

                    ' Runs after the parsing above, so the line carrying an opening tag only sets
                    ' the flag, and its contents are read from the next line on. The match is on
                    ' the whole line, so these tags must have no surrounding whitespace.
                    Select Case strDatas(k)
                        Case "<StbSecFigure>"
                            blnEnableReadRC_Col_Figure = True
                        Case "</StbSecFigure>"
                            blnEnableReadRC_Col_Figure = False
                        Case "<StbSecBar_Arrangement>"
                            blnEnableReadRC_Col_Bar_Arrangement = True
                        Case "</StbSecBar_Arrangement>"
                            blnEnableReadRC_Col_Bar_Arrangement = False
                            ' The closing arrangement tag ends the section, and the loop goes back
                            ' to searching for the next column header.
                            blnEnableIDRead = False
                    End Select
                End If
            Next
        Catch ex As Exception
            ' Any failure shows its message with the main form's title and returns 1. Entries
            ' already appended stay in StbColumn.
            MessageBox.Show(ex.Message, Form1.Text)
            Return 1
        End Try
        Return 0

    End Function


    ''' <summary>
    ''' Reads every RC beam section in a user-chosen STB file into StbBeam. A section with start,
    ''' center and end records yields three entries, and a uniform section yields one. The return
    ''' codes match Stb_Open_Column, plus 3 when any section had no main-bar diameter or a zero
    ''' top-bar count. The order of blocks within a section matters: the header line, then the
    ''' figure line, then the bar-arrangement records.
    ''' </summary>
    Public Function Stb_Open_Beam() As Integer
        Dim blnEnableIDRead As Boolean
        Dim blnEnableReadRC_Beam_Figure As Boolean
        Dim blnEnableReadRC_Beam_Bar_Arrangement As Boolean
        ' Starts True and is only ever set False, together with the right-bar flag set True, by
        ' the missing main-bar checks.
        Dim blnEnableReadAllR_Left_Bar As Boolean
        ' Once set True, it is never reset during the call, so one problem section anywhere makes
        ' the whole call return 3.
        Dim blnEnableReadAllR_Right_Bar As Boolean
        ' Set True by each header and set False by a missing main-bar value. A uniform section
        ' with this flag False is removed instead of stored.
        Dim blnEnableBeam As Boolean
        Dim enc As Encoding = Encoding.GetEncoding("shift_jis")
        Dim i As Integer
        Dim Position As Integer
        Dim number As Integer
        Dim k As Long
        Dim lngIndex As Long
        Dim str_shapes() As String
        Dim strData() As String

        Dim ofileDialog As New OpenFileDialog()
        Dim fName As String, strDatas() As String, strTemp As String
        ' The minimum concrete cover in millimetres applied to beam covers. Each cover attribute
        ' resets it to 30 before any foundation adjustment.
        Dim limit_cover As Double
        blnEnableIDRead = False
        blnEnableReadRC_Beam_Figure = False
        blnEnableReadRC_Beam_Bar_Arrangement = False
        number = 0
        blnEnableReadAllR_Left_Bar = True
        blnEnableReadAllR_Right_Bar = False
        blnEnableBeam = False
        limit_cover = 30
        Try
            With ofileDialog
                .Filter = _
                 "STB files(*.stb)|*.stb|All Files(*.*)|*.*"
                .RestoreDirectory = True
                .ReadOnlyChecked = True
                .Title = "STBファイル読込"
            End With

            If ofileDialog.ShowDialog() = DialogResult.OK Then
                fName = ofileDialog.FileName
                strDatas = IO.File.ReadAllLines(fName, enc)
                strAttachiFileName = fName

            Else
                Return 2
            End If
            For k = 0 To UBound(strDatas)
                ' Has an effect only when blnCheckState is True. It then pauses in the debugger at
                ' one fixed line index and leaves the data unchanged.
                If blnCheckState = True Then
                    If k = 16511 Then
                        Debugger.Break()
                    End If
                End If

                If blnEnableIDRead = False Then
                    'RC梁の断面
                    If InStr(strDatas(k), "<StbSecBeam_RC") <> 0 Then
                        blnEnableBeam = True
                        '種別行を読み込めば、全情報を読み込むフラグ
                        str_shapes = Split(Replace(Trim(strDatas(k)), Chr(34), ""), " ")
                        ' Reserves the slot for this section. A start record later overwrites this
                        ' slot, and a uniform record either fills it or removes it.
                        ReDim Preserve StbBeam(UBound(StbBeam) + 1)
                        blnEnableIDRead = True
                        For i = 1 To UBound(str_shapes)
                            If blnCheckState = True Then
                                If number = UBound(str_shapes) Then
                                    Debugger.Break()
                                End If
                            End If
                            ' Recreates workBeam with slots 0 to 3 for every header attribute.
                            ' This discards whatever the previous section left in the scratch
                            ' slots.
                            ReDim workBeam(3)
                            ' lngIndex keeps pointing at this header slot through the figure
                            ' block, where the slot seeds the scratch copies.
                            lngIndex = UBound(StbBeam)
                            '分解して集積
                            strData = Split(Replace(str_shapes(i), ">", ""), "=")
                            With StbBeam(lngIndex)

                                Select Case strData(0)
                                    Case "name"
                                        .strName = strData(1)
                                        If blnCheckState = True Then
                                            ' Debug-only pause, active only when blnCheckState is
                                            ' True.
                                            If .strName = "FG4" Then Debugger.Break()
                                        End If
                                    Case "floor"
                                        .strName = strData(1) & .strName
                                    Case "isFoundation"
                                        ' Upper-casing accepts any letter case, such as "true" or
                                        ' "True". Values other than TRUE or FALSE leave
                                        ' strFundation unchanged.
                                        strTemp = StrConv(strData(1), VbStrConv.Uppercase)
                                        If strTemp = "TRUE" Then
                                            .strFundation = "TRUE"
                                        ElseIf strTemp = "FALSE" Then
                                            .strFundation = "FALSE"
                                        End If

                                    Case "D_reinforcement_main"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        ' A main-bar value with no digits marks the section as
                                        ' lacking main bars. The call will then return 3, and a
                                        ' uniform section will be dropped.
                                        If strTemp = "" Then
                                            blnEnableReadAllR_Left_Bar = False
                                            blnEnableReadAllR_Right_Bar = True
                                            blnEnableBeam = False
                                        Else
                                            ' The main diameter is also used for every second and
                                            ' third layer, top and bottom. A later
                                            ' D_reinforcement_2nd_main attribute can override
                                            ' these.
                                            .intUR_Diameter = CInt(strTemp)
                                            .intUR_Sub_Diameter = CInt(strTemp)
                                            .intBR_Sub_Diameter = CInt(strTemp)
                                            .intUR_Sub3_Diameter = CInt(strTemp)
                                            .intBR_Sub3_Diameter = CInt(strTemp)
                                            .intBR_Diameter = .intUR_Diameter
                                        End If

                                    Case "D_reinforcement_2nd_main"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        If strTemp = "" Then
                                            ' When the second-layer value has no digits, the main
                                            ' diameter is reused. This works only if
                                            ' D_reinforcement_main appeared earlier on the same
                                            ' line.
                                            .intUR_Sub_Diameter = .intUR_Diameter
                                            .intBR_Sub_Diameter = .intUR_Diameter
                                            .intUR_Sub3_Diameter = .intUR_Diameter
                                            .intBR_Sub3_Diameter = .intUR_Diameter
                                        Else
                                            .intUR_Sub_Diameter = CInt(strTemp)
                                            .intBR_Sub_Diameter = CInt(strTemp)
                                            .intUR_Sub3_Diameter = CInt(strTemp)
                                            .intBR_Sub3_Diameter = CInt(strTemp)
                                        End If


                                    Case "D_stirrup"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        ' Val returns 0 for an empty string, so a missing digit
                                        ' run stores 0 here instead of throwing.
                                        .intStirrup_Diameter = Val(strTemp)
                                    Case "D_reinforcement_web"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .intWeb_Diameter = Val(strTemp)
                                    Case "D_bar_spacing"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .intBar_spacing_Diameter = Val(strTemp)
                                    Case "strength_concrete"
                                        .strStrength_concrete = strData(1)
                                    Case "strength_reinforcement_main"
                                        .strSyukin_Kind = strData(1)
                                    Case "strength_reinforcement_2nd_main"
                                        '何もしない
                                    Case "strength_stirrup"
                                        .strStirrup_Kind = strData(1)

                                    Case "strength_reinforcement_web"
                                        .strHara_Kind = strData(1)

                                    Case "strength_bar_spacing"
                                        .strHabatome_Kind = strData(1)

                                    Case "depth_cover_left"
                                        If blnCheckState = True Then
                                            If .strName = "FG2" Then Debugger.Break()
                                        End If


                                        ' Resetting to 30 for each cover attribute keeps the +10
                                        ' foundation increase from building up over the four
                                        ' covers, for example to 50 or 60.
                                        limit_cover = 30
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_L = Val(strTemp)
                                        '基礎の場合
                                        If .strFundation = "TRUE" Then limit_cover = limit_cover + 10
                                        ' The minimum is 30 mm, or 40 mm when strFundation is
                                        ' already "TRUE". For example, a raw 25 becomes 30, and a
                                        ' foundation beam's 35 becomes 40. isFoundation is stored
                                        ' upper-cased, and it must come earlier on the same line.
                                        If .dblKaburi_L < limit_cover Then
                                            .dblKaburi_L = limit_cover
                                        End If

                                    ' Applies the same minimum-cover rule as the left cover,
                                    ' reading the foundation flag set earlier on the line.
                                    Case "depth_cover_right"
                                        limit_cover = 30
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_R = Val(strTemp)
                                        '基礎の場合
                                        If .strFundation = "TRUE" Then limit_cover = limit_cover + 10
                                        If .dblKaburi_R < limit_cover Then .dblKaburi_R = limit_cover

                                    ' Applies the same minimum-cover rule to the top cover.
                                    Case "depth_cover_top"
                                        limit_cover = 30
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_Top = Val(strTemp)
                                        '基礎の場合
                                        If .strFundation = "TRUE" Then limit_cover = limit_cover + 10
                                        If .dblKaburi_Top < limit_cover Then .dblKaburi_Top = limit_cover

                                    ' Applies the same minimum-cover rule to the bottom cover.
                                    Case "depth_cover_bottom"
                                        limit_cover = 30
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        .dblKaburi_Botom = Val(strTemp)
                                        '基礎の場合
                                        If .strFundation = "TRUE" Then limit_cover = limit_cover + 10
                                        If .dblKaburi_Botom < limit_cover Then .dblKaburi_Botom = limit_cover

                                    Case "isFoundation"
                                        .strFundation = strData(1)
                                    ' These attributes are recognised and ignored, so nothing from
                                    ' them reaches the beam entry.
                                    Case "interval_reinforcement", "center_reinforcement_top", "center_reinforcement_bottom", "kind_beam", "isCanti", "kind_reinforcement_corner", "center_reinforcement_start_X", "center_reinforcement_end_X", "center_reinforcement_start_Y", "center_reinforcement_end_Y"

                                End Select
                            End With
                        Next
                    End If
                Else
                    '断面部分
                    If blnEnableReadRC_Beam_Figure = True Then
                        '断面属性部分
                        str_shapes = Split(Replace(Trim(strDatas(k)), Chr(34), ""), " ")
                        '一度にworkBeamの読み込みを行う
                        workBeam(1) = StbBeam(lngIndex)
                        ' Slots 2 and 3, like slot 1, are seeded from the header entry at lngIndex
                        ' before the figure values are applied. This carries the name, diameters,
                        ' strengths and covers into every position.
                        workBeam(2) = StbBeam(lngIndex)
                        workBeam(3) = StbBeam(lngIndex)

                        For i = 1 To UBound(str_shapes)
                            ' Removes a self-closing "/>" so that the last attribute's value
                            ' parses. Empty tokens left by repeated spaces are skipped by the
                            ' check below.
                            strData = Split(Replace(str_shapes(i), "/>", ""), "=")
                            If strData(0) <> "" Then '配列の先頭がnullになるのでその時は飛ばす
                                ' Only digits are kept. For example, width_start=400 sets
                                ' workBeam(1).dblWide to 400.
                                strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                Select Case strData(0)
                                    Case "width_start"
                                        workBeam(1).dblWide = CDbl(strTemp)
                                    Case "depth_start"
                                        workBeam(1).dblHight = CDbl(strTemp)
                                    Case "width_center"
                                        workBeam(2).dblWide = CDbl(strTemp)
                                    Case "depth_center"
                                        workBeam(2).dblHight = CDbl(strTemp)
                                    Case "width_end"
                                        workBeam(3).dblWide = CDbl(strTemp)
                                    Case "depth_end"
                                        workBeam(3).dblHight = CDbl(strTemp)
                                    ' Plain width and depth belong to a uniform section, so only
                                    ' slot 1, the one a uniform record stores, receives them.
                                    Case "width"
                                        workBeam(1).dblWide = CDbl(strTemp)
                                    Case "depth"
                                        workBeam(1).dblHight = CDbl(strTemp)
                                End Select
                            End If
                        Next
                        ' Only the single line after the figure tag is read as figure data.
                        blnEnableReadRC_Beam_Figure = False

                    End If
                    If blnEnableReadRC_Beam_Bar_Arrangement = True Then
                        '断面属性部分
                        str_shapes = Split(Replace(Trim(strDatas(k)), Chr(34), ""), " ")
                        ' A position record is one line: the tag, then pos, then the counts. Each
                        ' record fills the scratch slot chosen by its pos value.
                        If InStr(strDatas(k), "<StbSecBeam_Start_Center_End_Section pos") <> 0 Then
                            ' After Trim, index 1 is the pos attribute, for example pos=START, so
                            ' Position becomes 0.
                            strData = Split(str_shapes(1), "=")
                            Select Case strData(1)
                                Case "START"
                                    Position = 0
                                Case "CENTER"
                                    Position = 1
                                Case "END"
                                    Position = 2
                            End Select
                            ' Counts start at index 2 because index 1 was the pos attribute.
                            For i = 2 To UBound(str_shapes)
                                strData = Split(str_shapes(i), "=")
                                Select Case strData(0)
                                    Case "count_main_top_1st"
                                        Dim intCount As Integer

                                        ' CInt throws on a value that is not a number. The Catch
                                        ' block then ends the whole read with code 1.
                                        intCount = CInt(strData(1))
                                        ' A zero top first-layer count is treated like a missing
                                        ' main bar. The value is not stored, and the call will
                                        ' return 3.
                                        If intCount = 0 Then
                                            blnEnableReadAllR_Left_Bar = False
                                            blnEnableReadAllR_Right_Bar = True
                                            blnEnableBeam = False
                                        Else
                                            workBeam(Position + 1).intUR_Number = CInt(Val(strData(1)))
                                        End If

                                    Case "count_main_top_2nd"
                                        workBeam(Position + 1).intUR_Sub_Number = CInt(Val(strData(1)))

                                    Case "count_main_top_3rd"
                                        workBeam(Position + 1).intUR_Sub3_Number = CInt(Val(strData(1)))
                                    Case "count_main_bottom_1st"
                                        workBeam(Position + 1).intBR_Number = CInt(Val(strData(1)))

                                    Case "count_main_bottom_2nd"
                                        workBeam(Position + 1).intBR_Sub_Number = CInt(Val(strData(1)))

                                    Case "count_main_bottom_3rd"
                                        workBeam(Position + 1).intBR_Sub3_Number = CInt(Val(strData(1)))
                                    Case "count_stirrup"
                                        ' Subtracts 2 from the stirrup set count. For example,
                                        ' count_stirrup=4 is stored as 2.
                                        workBeam(Position + 1).intSub_Stirrup_Number = CInt(Val(strData(1))) - 2

                                    Case "pitch_stirrup"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        workBeam(Position + 1).intStirrup_Pitch = CInt(strTemp)

                                    Case "count_web"
                                        ' Halves the web count with CInt, which rounds halves to
                                        ' even. For example, 6 gives 3, 3 (1.5) gives 2, and 5
                                        ' (2.5) gives 2.
                                        workBeam(Position + 1).intWeb = CInt(CInt(Val(strData(1))) / 2)
                                    ' Read and ignored. VB cases do not fall through, so this
                                    ' value never reaches the pitch case.
                                    Case "count_bar_spacing"
                                    Case "pitch_bar_spacing"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        workBeam(Position + 1).intBar_spacing_Pitch = CInt(Val(strTemp))

                                End Select
                            Next
                            ' START must come first, because it overwrites the header slot. CENTER
                            ' and END each append a new slot. For example, with the header at
                            ' index 5, the entries end up at 5, 6 and 7, labelled 端部_1, 中央 and
                            ' 端部_2.
                            Select Case Position
                                Case 0
                                    workBeam(1).strPosition = "端部_1"
                                    StbBeam(UBound(StbBeam)) = workBeam(1)
                                Case 1
                                    workBeam(2).strPosition = "中央"
                                    ReDim Preserve StbBeam(UBound(StbBeam) + 1)
                                    StbBeam(UBound(StbBeam)) = workBeam(2)
                                Case 2
                                    workBeam(3).strPosition = "端部_2"
                                    ReDim Preserve StbBeam(UBound(StbBeam) + 1)
                                    StbBeam(UBound(StbBeam)) = workBeam(3)
                                    ' After END, arrangement reading stops here, before the
                                    ' closing tag is reached.
                                    blnEnableReadRC_Beam_Bar_Arrangement = False
                            End Select
                        ElseIf InStr(strDatas(k), "<StbSecBeam_Same_Section") <> 0 Then
                            ' A uniform section uses slot 1 only, and its attributes begin at
                            ' index 1 because there is no pos attribute.
                            Position = 0
                            For i = 1 To UBound(str_shapes)
                                strData = Split(str_shapes(i), "=")

                                Select Case strData(0)
                                    Case "count_main_top_1st"
                                        Dim intCount As Integer
                                        ' Same zero-count rule as in the position record. Here it
                                        ' also decides below whether the section is kept.
                                        intCount = CInt(strData(1))
                                        If intCount = 0 Then
                                            blnEnableReadAllR_Left_Bar = False
                                            blnEnableReadAllR_Right_Bar = True
                                            blnEnableBeam = False
                                        Else
                                            workBeam(Position + 1).intUR_Number = CInt(Val(strData(1)))
                                        End If

                                    Case "count_main_top_2nd"
                                        workBeam(Position + 1).intUR_Sub_Number = CInt(Val(strData(1)))

                                    Case "count_main_top_3rd"
                                        workBeam(Position + 1).intUR_Sub3_Number = CInt(Val(strData(1)))
                                    Case "count_main_bottom_1st"
                                        workBeam(Position + 1).intBR_Number = CInt(Val(strData(1)))

                                    Case "count_main_bottom_2nd"
                                        workBeam(Position + 1).intBR_Sub_Number = CInt(Val(strData(1)))

                                    Case "count_main_bottom_3rd"
                                        workBeam(Position + 1).intBR_Sub3_Number = CInt(Val(strData(1)))
                                    Case "count_stirrup"
                                        workBeam(Position + 1).intSub_Stirrup_Number = CInt(Val(strData(1))) - 2

                                    Case "pitch_stirrup"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        workBeam(Position + 1).intStirrup_Pitch = CInt(Val(strTemp))

                                    Case "count_web"
                                        workBeam(Position + 1).intWeb = CInt(CInt(Val(strData(1))) / 2)
                                    Case "count_bar_spacing"
                                    Case "pitch_bar_spacing"
                                        strTemp = Regex.Replace(strData(1), "[^0-9]", "")
                                        workBeam(Position + 1).intBar_spacing_Pitch = CInt(Val(strTemp))

                                End Select
                            Next
                            ' A uniform section is labelled 全断面, for "whole section", and stored
                            ' as one entry.
                            workBeam(1).strPosition = "全断面"
                            If blnEnableBeam = True Then
                                StbBeam(UBound(StbBeam)) = workBeam(1)
                            Else
                                ' If a missing main bar was seen for this section, the header slot
                                ' reserved for it is removed instead of filled.
                                ReDim Preserve StbBeam(UBound(StbBeam) - 1)
                            End If

                        End If
                    End If
                    ' Tags are found by substring, so indentation is allowed. These checks run
                    ' after the parsing above, so an opening-tag line is never parsed as data.
                    If InStr(strDatas(k), "<StbSecFigure>") > 0 Then blnEnableReadRC_Beam_Figure = True
                    If InStr(strDatas(k), "</StbSecFigure>") > 0 Then blnEnableReadRC_Beam_Figure = False
                    If InStr(strDatas(k), "<StbSecBar_Arrangement>") > 0 Then blnEnableReadRC_Beam_Bar_Arrangement = True
                    If InStr(strDatas(k), "</StbSecBar_Arrangement>") > 0 Then
                        blnEnableReadRC_Beam_Bar_Arrangement = False
                        ' Closing the arrangement returns to header search for the next
                        ' StbSecBeam_RC line.
                        blnEnableIDRead = False
                    End If

                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Form1.Text)
            ' Prints the index of the failing line only when blnCheckState is True.
            If blnCheckState = True Then
                Console.WriteLine(k)
            End If
            Return 1
        End Try
        ' A 3 here tells the caller that at least one section lacked main-bar data. The sections
        ' that were read are still in StbBeam.
        If blnEnableReadAllR_Right_Bar = True Then
            Return 3
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Classifies how the start, center and end widths of a beam relate to each other. The result
    ''' is decided only by the three widths.
    ''' </summary>
    Private Function Judgment(ByVal dblWide_1 As Double, ByVal dblHight_1 As Double, _
    ByVal dblWide_2 As Double, ByVal dblHight_2 As Double, ByVal dblWide_3 As Double, _
    ByVal dblHight_3 As Double) As Integer
        ' Reached when the start width differs from both the others. It returns 4 if all three
        ' differ, for example 300, 350 and 400. It returns 2 if the center and end widths match,
        ' for example 300, 350 and 350.
        If dblWide_1 <> dblWide_2 And dblWide_1 <> dblWide_3 Then
            If dblWide_2 <> dblWide_3 Then Return 4
            Return 2
        ElseIf dblWide_1 = dblWide_2 Then
            Return 1
        ElseIf dblWide_1 = dblWide_3 Then
            Return 3
        Else
        End If

    End Function

End Module
