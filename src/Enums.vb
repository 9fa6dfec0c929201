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
