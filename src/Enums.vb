''' <summary>
''' Relation types, as held in S関係.i関係タイプ. e_従属 is the subset relation (11) and e_不定 the
''' type still to be decided from the two boxes (16); the other three are kinds the loader leaves as
''' they are, on values that no relation uses.
''' </summary>
Public Enum E関係
    e_選択 = 0
    e_接続 = 1
    e_選択数は無 = 15
    e_従属 = 11
    e_不定 = 16
End Enum

''' <summary>
''' Box types, as held in S箱.iタイプ: e_SUB is the subset box (ic_SBセット).
''' </summary>
Public Enum E箱
    e_SUB = 11
End Enum

''' <summary>
''' Node kinds, as held in Sノード.i点区分: e_無し is the unused slot (in_未使).
''' </summary>
Public Enum E点区分
    e_無し = 0
End Enum

''' <summary>
''' The selection modes of i_Comモード that an edit leaves as they are: several items selected
''' (j_複選択) and a box selected (j_箱選択).
''' </summary>
Public Enum Ｎ操作モード
    Ｎ選択 = 9
    Ｎ選択_一括解除 = 10
End Enum
