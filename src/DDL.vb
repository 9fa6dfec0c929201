''' <summary>
''' Generates CREATE TABLE and index scripts for Oracle or Postgres, with storage sizes estimated
''' from column types and expected row counts. Main fills a TableDataAry and a Parameters set,
''' calcSize then writes colSize, chunkSize, initSize and nextSize into those same structures in
''' place, and writeScripts reads them back to write the files. calcSize has to run before
''' writeScripts, because the writers print the computed sizes and skip a table's index file when an
''' index carries the overflow marker. Each size is a block count times the block size in kilobytes,
''' written as "&lt;n&gt;K".
''' </summary>
Public Class DDL
    '----------------------------------------------
    'Stract Data
    '----------------------------------------------
    Public Const MAX_COLUMN       As Integer = 1000
    ''' <summary>
    ''' Length of each IndexData.colPos array as Main allocates it. MAX_INDEX sizes the index array
    ''' and MAX_COLUMN the column array in the same way, while colCnt and indexCnt say how many
    ''' entries are actually read.
    ''' </summary>
    Public Const MAX_INDEX_COLUMN As Integer = 32
    Public Const MAX_INDEX As Integer = 16
    ''' <summary>
    ''' Sentinel value put into an index's initSize by the Oracle branch of calcSize when one entry
    ''' would take more than 40% of a block's free space. writeScripts compares against it and then
    ''' writes no index script for that table.
    ''' </summary>
    Public Const INDEX_SIZE_OVER As String = "Warning!Size Over"

    ''' <summary>
    ''' Run options read by calcSize and the writers. dbType picks both the size formulas and the
    ''' dialect of the storage lines. The calc flags decide whether the hand-set initSize and
    ''' nextSize values are overwritten, and the drop flags put DROP statements ahead of each
    ''' CREATE.
    ''' </summary>
    Public Structure ParaExec
        Dim dbType       As Integer  '0:Oracle 1:Postgres
        ''' <summary>
        ''' Put directly in front of fileName, so it needs its trailing path separator, as in
        ''' "C:\temp\".
        ''' </summary>
        Dim outputPath   As String
        Dim createTblFlg As Boolean
        Dim createIdxFlg As Boolean
        Dim tblspcUseFlg As Boolean
        ''' <summary>
        ''' When tblspcUseFlg is set, these names replace every table's own tablespace names. They
        ''' are also the fallback when a table leaves its own name blank.
        ''' </summary>
        Dim tblspcName   As String
        Dim idxspcName   As String
        'auto create size
        Dim calcTblFlg As Boolean
        Dim calcIdxFlg As Boolean
        'drop flag
        Dim dropTblFlg As Boolean
        Dim dropIdxFlg As Boolean
        ''' <summary>
        ''' 0 writes MAXEXTENTS UNLIMITED in the Oracle table script, and any other value is printed
        ''' as the limit. Index scripts carry no MAXEXTENTS.
        ''' </summary>
        Dim maxExtents As Integer
    End Structure
    ''' <summary>
    ''' Byte sizes used in the Oracle block and row formulas of calcSize. DB_BLOCK_SIZE is in
    ''' kilobytes and also turns the block count into the "K" size strings. The Postgres branch
    ''' reads none of these and uses a fixed 8 instead.
    ''' </summary>
    Public Structure CalcParaOracle
        Dim DB_BLOCK_SIZE As Long '[K]
        Dim UB1  As Long
        Dim UB4  As Long
        Dim SB2  As Long
        Dim KCBH As Long
        Dim KTBIT As Long
        Dim KTBBH As Long
        Dim KDBH  As Long
        Dim KDBT  As Long
        Dim InitransTable As Integer
        Dim InitransIndex As Integer
    End Structure
    ''' <summary>
    ''' createSizePar is a percentage applied to every computed block count. VARCHAR-style columns
    ''' declared longer than maxCodeSize are counted at nameSizePar percent of their declared
    ''' length.
    ''' </summary>
    Public Structure CalcParaEnv
        Dim createSizePar As Integer
        Dim maxCodeSize   As Integer
        Dim nameSizePar   As Integer
    End Structure
    Public Structure Parameters
        Dim exec       As ParaExec
        Dim calcEnv    As CalcParaEnv
        Dim calcOra    As CalcParaOracle
    End Structure

    ''' <summary>
    ''' p is the name written into the SQL; l is only written as the text of the column comments.
    ''' </summary>
    Public Structure NameData
        Dim p As String '物理名
        Dim l As String '論理名
    End Structure
    Public Structure ColumnData
        Dim colName   As NameData '項目名
        Dim dataType  As String
        Dim notNullFlg As Boolean
    End Structure
    ''' <summary>
    ''' colPos holds zero-based positions into the owning table's col array, colCnt of them, in key
    ''' order. calcSize fills colSize and chunkSize. initSize ends up either as a "&lt;n&gt;K"
    ''' string or as INDEX_SIZE_OVER.
    ''' </summary>
    Public Structure IndexData
        Dim indexName    As String
        Dim indexUniqueFlg As Boolean
        Dim indexPKFlag  As Boolean
        Dim colCnt       As Integer
        Dim colSize      As Long
        Dim colPos()     As Integer
        Dim initSize     As String
        Dim nextSize     As String
        Dim chunkSize    As Long
    End Structure
    ''' <summary>
    ''' Only the first colCnt entries of col and the first indexCnt entries of index are read. A
    ''' maxDataCnt of 0 is sized as one row. PCTFREE feeds both the table and the Oracle index
    ''' free-space estimates, and it is printed in the Oracle storage clauses.
    ''' </summary>
    Public Structure TableData
        Dim tblName    As NameData 'Data
        Dim fileName   As String
        Dim colCnt     As Integer
        Dim colSize    As Long
        Dim col()      As ColumnData   'MAX_COLUMN
        Dim indexCnt   As Integer
        Dim index()    As IndexData
        Dim PCTFREE    As Integer
        Dim maxDataCnt As Long
        Dim initSize   As String
        Dim nextSize   As String
        Dim chunkSize  As Long
        Dim tblspcName As String
        Dim idxspcName As String
    End Structure
    ''' <summary>
    ''' cnt is the number of tables that calcSize and writeScripts loop over, so tbl must hold at
    ''' least that many.
    ''' </summary>
    Public Structure TableDataAry
        Dim cnt As Integer
        Dim tbl As TableData()
    End Structure

    '******************************************************************
    '*　処理名：Main
    '******************************************************************
    Public Sub Main()
        ' Builds one sample table with two indexes, plus a full parameter set. It then runs
        ' calcSize and writeScripts, in that order, on the same structures.
        Dim tbls   As TableDataAry
        Dim params As Parameters

        '------------------------------------------------
        '-- data setting --
        '------------------------------------------------
        '■sample
        tbls.cnt = 1
        ' With cnt = 1 the upper bound is 0, which gives exactly one element.
        ReDim Preserve tbls.tbl(tbls.cnt - 1)
        With tbls.tbl(0)
            .tblName.p  = "test_tbl"
            .tblName.l  = "テストテーブル"
            .fileName = "T001"
            .colCnt = 4
            ' The array is allocated at its maximum size, and colCnt = 4 tells every loop how many
            ' entries to read.
            ReDim .col(MAX_COLUMN - 1)
            .col(0).colName.p   = "cd_org"
            .col(0).colName.l   = "組織コード"
            .col(0).dataType    = "VARCHAR(10)"
            .col(0).notNullFlg  = True
            .col(1).colName.p   = "kbn_sc"
            .col(1).colName.l   = "区分"
            .col(1).dataType    = "VARCHAR(1)"
            .col(1).notNullFlg  = True
            .col(2).colName.p   = "no_seq"
            .col(2).colName.l   = "表示順"
            .col(2).dataType    = "INTEGER"
            .col(2).notNullFlg  = True
            .col(3).colName.p   = "nm_org"
            .col(3).colName.l   = "組織名称"
            .col(3).dataType    = "VARCHAR(100)"
            .col(3).notNullFlg  = False

            .indexCnt = 2
            ReDim .index(MAX_INDEX - 1)
            With .index(0)
                ReDim .colPos(MAX_INDEX_COLUMN - 1)
                ' A blank name makes writeCrIndex build one; for this primary key it becomes
                ' "pk_test_tbl".
                .indexName     = ""
                .indexUniqueFlg= True
                .indexPKFlag   = True
                .colCnt        = 1
                .colSize       = 0
                .colPos(0)     = 0
                ' Replaced by calcSize because calcIdxFlg is set. Under dbType 1 it becomes 320K:
                ' the key row is 8 + 14 + 4 = 26 bytes, Int(8152 / 26) = 313 entries fit per
                ' block, Ceiling(100000 / 313 / 0.8) = 400, and 10% of that is 40 blocks of 8K.
                .initSize      = "100K"
                .nextSize      = "100K"
                .chunkSize     = 0
            End With
            With .index(1)
                ReDim .colPos(MAX_INDEX_COLUMN - 1)
                .indexName     = "IDX_01_TEST_TBL"
                .indexUniqueFlg= False
                .indexPKFlag   = False
                .colCnt        = 2
                .colSize       = 0
                ' Key order follows colPos, so the script lists "( kbn_sc, cd_org )".
                .colPos(0)     = 1
                .colPos(1)     = 0
                .initSize      = "100K"
                .nextSize      = "100K"
                .chunkSize     = 0
            End With

            ' The sizes below are overwritten by calcSize because calcTblFlg is set. For dbType 1
            ' the table comes out at 186 blocks, that is "1488K".
            .PCTFREE = 5
            .maxDataCnt = 100000
            .initSize = "100K"
            .nextSize = "100K"
            .chunkSize = 0
            ' Not used in this run, because tblspcUseFlg below makes the scripts use TEST_KANKYO
            ' and TEST_KANKYO_IDX instead.
            .tblspcName = "TBLSPC_TBL"
            .idxspcName = "TBLSPC_IDX"
        End With

        '-- Paramerter --
        With params.exec
            ' 1 selects the Postgres formulas and output. calcLengthPostgre recognises the
            ' sample's VARCHAR and INTEGER types; calcLengthOracle lists neither.
            .dbType       = 1
            .outputPath   = "C:\temp\"

            .createTblFlg = True
            .createIdxFlg = True
            .tblspcUseFlg = True
            .tblspcName   = "TEST_KANKYO"
            .idxspcName   = "TEST_KANKYO_IDX"

            .calcTblFlg   = True
            .calcIdxFlg   = True

            .dropTblFlg   = True
            .dropIdxFlg   = True
            .maxExtents   = 0   'UNLIMITED
        End With
        ' Read only when dbType is 0.
        With params.calcOra
            .DB_BLOCK_SIZE = 8
            .UB1   =  1
            .UB4   =  4
            .SB2   =  2
            .KCBH  = 20
            .KTBIT = 24
            .KTBBH = 48
            .KDBH  = 14
            .KDBT  =  4
            .InitransTable = 1
            .InitransIndex = 2
        End With
        ' With 10, every computed block count is scaled to a tenth and rounded up, e.g. 1852
        ' blocks becomes Ceiling(185.2) = 186.
        With params.calcEnv
            .createSizePar = 10     'オーバーヘッドを余分に確保
            .maxCodeSize   = 20
            .nameSizePar   = 30
        End With

        '------------------------------------------------
        '-- Calculation --
        '------------------------------------------------
        calcSize(tbls, params)

        '------------------------------------------------
        '-- Write Script --
        '------------------------------------------------
        writeScripts(tbls, params)
    End Sub

    '******************************************************************
    '*　処理名：calcSize
    '******************************************************************
    Private Sub calcSize(ByRef tbls As TableDataAry, ByRef params As Parameters)
        ' Works in place on the ByRef tbls. Each branch sums the per-column byte lengths,
        ' estimates how many rows fit in a block, and turns the expected row count into blocks. It
        ' then scales that by createSizePar and formats blocks × block size as "<n>K", setting
        ' nextSize equal to initSize.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim DB_BLOCK_SIZE As Double
        Dim UB1  As Long
        Dim UB4  As Long
        Dim SB2  As Long
        Dim KCBH As Long
        Dim KTBIT As Long
        Dim KTBBH As Long
        Dim KDBH As Long
        Dim KDBT As Long
        Dim WK_SIZE As Long
        Dim REAMINING_BLOCK_SIZE As Long
        Dim ROW_SIZE As Long
        Dim ROWS_PER_BLOCK As Long
        Dim blockCnt As Long
        Dim max_cnt As Double

        ' A dbType other than 0 or 1 leaves every size exactly as given.
        Select Case params.exec.dbType
            Case 0
                '*** oracle begin ***
                With params.calcOra
                    DB_BLOCK_SIZE = .DB_BLOCK_SIZE
                    UB1   = .UB1
                    UB4   = .UB4
                    SB2   = .SB2
                    KCBH  = .KCBH
                    KTBIT = .KTBIT
                    KTBBH = .KTBBH
                    KDBH  = .KDBH
                    KDBT  = .KDBT
                End With
                For i = 0 To tbls.cnt - 1
                    If params.exec.calcTblFlg Then
                        tbls.tbl(i).colSize = 0
                        ' A maxDataCnt of 0 still reserves room for one row.
                        max_cnt = IIf( tbls.tbl(i).maxDataCnt = 0 , 1 , tbls.tbl(i).maxDataCnt )
                        For j = 0 To tbls.tbl(i).colCnt - 1
                            tbls.tbl(i).colSize = tbls.tbl(i).colSize + _
                                                  calcLengthOracle( tbls.tbl(i).col(j).dataType , False , params.calcEnv )
                        Next j
                        ' Usable block bytes after the headers. With the sample parameters this is
                        ' 8 × 1024 - 20 - 4 - 48 - 0 × 24 - 14 = 8106.
                        WK_SIZE              = DB_BLOCK_SIZE * 1024 - KCBH - UB4 - KTBBH - ( params.calcOra.InitransTable - 1 ) * KTBIT - KDBH
                        ' PCTFREE percent of the block is held back. With PCTFREE 5 this gives
                        ' Ceiling(8106 × 0.95) - 4 = 7697 bytes.
                        REAMINING_BLOCK_SIZE = Math.Ceiling( WK_SIZE * ( 1 - tbls.tbl(i).PCTFREE / 100 ) ) - KDBT
                        ' Rows have a floor size. While colSize is below 6, the row counts as 3 +
                        ' 4 + 2 + 2 = 11 bytes; otherwise it is 3 + colSize + 2. So colSize 40
                        ' gives 45 bytes and Int(7697 / 45) = 171 rows per block.
                        If 3 * UB1 + tbls.tbl(i).colSize < UB1 * 3 + UB4 + SB2 Then
                            ROW_SIZE         = UB1 * 3 + UB4 + SB2 + SB2
                        Else
                            ROW_SIZE         = 3 * UB1 + tbls.tbl(i).colSize + SB2
                        End If
                        ROWS_PER_BLOCK       = Int( REAMINING_BLOCK_SIZE / ROW_SIZE )
                        ' A row longer than the free space takes whole blocks of its own. A
                        ' 10000-byte row against 7697 free bytes costs Ceiling(1.3) = 2 blocks per
                        ' row.
                        If ROWS_PER_BLOCK = 0 Then
                            blockCnt = max_cnt * Math.Ceiling( ROW_SIZE / REAMINING_BLOCK_SIZE )
                        Else
                            blockCnt = Math.Ceiling( max_cnt / ROWS_PER_BLOCK )
                        End If
                        blockCnt             = Math.Ceiling( CDbl( blockCnt ) * params.calcEnv.createSizePar / 100 )
                        tbls.tbl(i).initSize = Format( blockCnt * DB_BLOCK_SIZE, "") & "K"
                        tbls.tbl(i).nextSize = tbls.tbl(i).initSize
                    End If
                    If params.exec.calcIdxFlg Then
                        max_cnt = IIf( tbls.tbl(i).maxDataCnt = 0 , 1 , tbls.tbl(i).maxDataCnt )
                        For j = 0 To tbls.tbl(i).indexCnt - 1
                            tbls.tbl(i).index(j).colSize = 0
                            For k = 0 To tbls.tbl(i).index(j).colCnt - 1
                                tbls.tbl(i).index(j).colSize = tbls.tbl(i).index(j).colSize + _
                                                              calcLengthOracle( tbls.tbl(i).col( tbls.tbl(i).index(j).colPos(k) ).dataType , True , params.calcEnv )
                            Next k
                            ' Index block overhead. With InitransIndex 2 and 8K blocks it is 113 +
                            ' 48 = 161, which leaves 8031 - Ceiling(401.55) = 7629 free bytes at
                            ' PCTFREE 5.
                            WK_SIZE               = 113 + params.calcOra.InitransIndex * 24
                            REAMINING_BLOCK_SIZE  = DB_BLOCK_SIZE * 1024 - WK_SIZE - Math.Ceiling( ( DB_BLOCK_SIZE * 1024 - WK_SIZE ) * ( tbls.tbl(i).PCTFREE / 100 ) )
                            ' Entries of non-unique indexes count one byte more.
                            ROW_SIZE              = 8 + tbls.tbl(i).index(j).colSize + IIf( tbls.tbl(i).index(j).indexUniqueFlg, 0, 1 )
                            ' Beyond 40% of the free space (3051.6 bytes in the example above),
                            ' initSize gets the marker and nextSize keeps its previous value.
                            ' writeScripts then writes no index file for the table.
                            If REAMINING_BLOCK_SIZE * 0.4 < ROW_SIZE Then
                                tbls.tbl(i).index(j).initSize = INDEX_SIZE_OVER
                            Else
                                ' Entries per block are rounded down, and 5% extra entries are
                                ' allowed for. A 21-byte entry gives Int(7629 / 21) = 363 per
                                ' block, and Ceiling(105000 / 363) = 290 blocks.
                                blockCnt              = Math.Ceiling( 1.05 * max_cnt / Int( REAMINING_BLOCK_SIZE / ROW_SIZE ) )
                                blockCnt              = Math.Ceiling( CDbl( blockCnt ) * params.calcEnv.createSizePar / 100 )
                                tbls.tbl(i).index(j).initSize = Format( blockCnt * DB_BLOCK_SIZE, "") & "K"
                                tbls.tbl(i).index(j).nextSize = tbls.tbl(i).index(j).initSize
                            End If
                        Next j
                    End If
                Next i
                '*** oracle end ***
            Case 1
                '************************************************************************************************************************************
                '------------------------------------------------------------------------------------------------------------------------------------
                '*** postgres begin ***
                '------------------------------------------------------------------------------------------------------------------------------------
                '************************************************************************************************************************************
                DB_BLOCK_SIZE = 8
                Dim notNull    As Boolean
                Dim toastFlg   As Boolean
                ' Same shape as the Oracle branch, but with fixed 8K blocks and Postgres byte
                ' counts.
                For i = 0 To tbls.cnt - 1
                    If params.exec.calcTblFlg Then
                        max_cnt = IIf( tbls.tbl(i).maxDataCnt = 0 , 1 , tbls.tbl(i).maxDataCnt )
                        tbls.tbl(i).colSize   = 0
                        tbls.tbl(i).chunkSize = 0
                        notNull = False
                        toastFlg = False
                        For j = 0 To tbls.tbl(i).colCnt - 1
                            tbls.tbl(i).colSize = tbls.tbl(i).colSize + _
                                            calcLengthPostgre( tbls.tbl(i).col(j).dataType , False , params.calcEnv , tbls.tbl(i).chunkSize )
                            notNull = notNull Or Not tbls.tbl(i).col(j).notNullFlg
                        Next j
                        ' Once the plain sum passes 2048 bytes, the columns are summed again with
                        ' toastFlg True. Each VARCHAR then counts 20 bytes and adds chunks to
                        ' chunkSize. The first pass passes False, so chunks come only from this
                        ' second pass.
                        If tbls.tbl(i).colSize > 2048 Then
                            tbls.tbl(i).colSize = 0
                            For j = 0 To tbls.tbl(i).colCnt - 1
                                tbls.tbl(i).colSize = tbls.tbl(i).colSize + _
                                                calcLengthPostgre( tbls.tbl(i).col(j).dataType , True , params.calcEnv , tbls.tbl(i).chunkSize )
                            Next j
                            toastFlg = True
                        End If
                        If notNull Then
                        End If
                        '--------------------------------------------
                        REAMINING_BLOCK_SIZE = DB_BLOCK_SIZE * 1024 - 20       '20[Byte]
                        WK_SIZE              = 32                              '32[Byte]
                        ' The row is 32 + colSize bytes. The sample's colSize of 117 gives
                        ' Int(8172 / 149) = 54 rows per block.
                        ROWS_PER_BLOCK       = Int( REAMINING_BLOCK_SIZE / ( WK_SIZE + tbls.tbl(i).colSize ) )
                        ' Ceiling(100000 / 54) = 1852, plus Ceiling(chunkSize / 4) blocks for
                        ' every row. A row larger than the free space takes whole blocks of its
                        ' own, as for Oracle.
                        If ROWS_PER_BLOCK = 0 Then
                            blockCnt = max_cnt * Math.Ceiling( ( WK_SIZE + tbls.tbl(i).colSize ) / REAMINING_BLOCK_SIZE )
                        Else
                            blockCnt = Math.Ceiling( max_cnt / ROWS_PER_BLOCK )
                        End If
                        ' Chunked columns add Ceiling(chunkSize / 4) whole blocks for every row.
                        ' For example, chunkSize 2 adds one block per row, 100000 blocks for the
                        ' sample count.
                        blockCnt             = blockCnt + Math.Ceiling( tbls.tbl(i).chunkSize / 4 ) * max_cnt
                        blockCnt             = Math.Ceiling( CDbl( blockCnt ) * params.calcEnv.createSizePar / 100 )
                        tbls.tbl(i).initSize = Format( blockCnt * DB_BLOCK_SIZE, "") & "K"
                        tbls.tbl(i).nextSize = tbls.tbl(i).initSize
                    End If
                    If params.exec.calcIdxFlg Then
                        max_cnt = IIf( tbls.tbl(i).maxDataCnt = 0 , 1 , tbls.tbl(i).maxDataCnt )
                        For j = 0 To tbls.tbl(i).indexCnt - 1
                            tbls.tbl(i).index(j).colSize   = 0
                            tbls.tbl(i).index(j).chunkSize = 0
                            notNull = False
                            toastFlg = False
                            For k = 0 To tbls.tbl(i).index(j).colCnt - 1
                                tbls.tbl(i).index(j).colSize = tbls.tbl(i).index(j).colSize + _
                                   calcLengthPostgre( tbls.tbl(i).col( tbls.tbl(i).index(j).colPos(k) ).dataType, False, params.calcEnv, tbls.tbl(i).index(j).chunkSize )
                                notNull = notNull Or Not tbls.tbl(i).col( tbls.tbl(i).index(j).colPos(k) ).notNullFlg
                            Next k
                            If tbls.tbl(i).index(j).colSize > 2048 Then
                                tbls.tbl(i).index(j).colSize = 0
                                For k = 0 To tbls.tbl(i).index(j).colCnt - 1
                                    tbls.tbl(i).index(j).colSize = tbls.tbl(i).index(j).colSize + _
                                                 calcLengthPostgre( tbls.tbl(i).col( tbls.tbl(i).index(j).colPos(k) ).dataType, True, params.calcEnv, tbls.tbl(i).index(j).chunkSize )
                                Next k
                                toastFlg = True
                            End If
                            If notNull Then
                            End If
                            WK_SIZE               = 40
                            REAMINING_BLOCK_SIZE  = DB_BLOCK_SIZE * 1024 - WK_SIZE
                            ' Index entry size: 8 + key bytes + 4. The sample's second index has 5
                            ' + 14 = 19 key bytes, so the entry is 31 bytes.
                            ROW_SIZE              = 8 + tbls.tbl(i).index(j).colSize + 4            '4[Byte]
                            ' Entries per block are Int(8152 / ROW_SIZE), and the total is divided
                            ' by 0.8, as if blocks were 80% full. For 31-byte entries: Int(8152 /
                            ' 31) = 262, 100000 / 262 ≈ 381.7, and / 0.8 ≈ 477.1 rounds up to 478,
                            ' then to 48 blocks, "384K".
                            blockCnt              = Math.Ceiling( ( max_cnt / Int( REAMINING_BLOCK_SIZE / ROW_SIZE ) _
                                                             + Math.Ceiling( tbls.tbl(i).index(j).chunkSize / 4 ) * max_cnt ) / 0.8 )
                            blockCnt              = Math.Ceiling( CDbl( blockCnt ) * params.calcEnv.createSizePar / 100 )
                            tbls.tbl(i).index(j).initSize = Format( blockCnt * DB_BLOCK_SIZE, "") & "K"
                            tbls.tbl(i).index(j).nextSize = tbls.tbl(i).index(j).initSize
                        Next j
                    End If
                Next i
        End Select

    End Sub

    '******************************************************************
    '*　処理名：calcLengthOracle
    '******************************************************************
    Private Function calcLengthOracle( ByVal dataType As String, ByVal indexFlg As Boolean, ByVal calcEnv As CalcParaEnv ) As Long
        ' Estimates the stored bytes of one column from its declared type text. The word before
        ' "(" picks the rule and the number inside the parentheses gives the length or precision.
        ' An unrecognised type shows a message box and counts 0, skipping the length-byte
        ' additions below.
        Dim lngLength As Long
        Dim buff      As String

        buff = sbstr( dataType, "", "(" )
        Select Case buff
            Case "DATE"
                lngLength = 7
            Case "VARCHAR2"
                ' VARCHAR2(100) is longer than maxCodeSize 20, so it counts Ceiling(100 × 30 /
                ' 100) = 30 bytes; VARCHAR2(10) counts 10.
                lngLength = Val( sbstr( dataType, "(", ")" ) )
                If lngLength > calcEnv.maxCodeSize Then
                    lngLength = Math.Ceiling( CDbl( lngLength ) * calcEnv.nameSizePar / 100 )
                End If
            Case "NUMBER"
                ' Takes the precision before the comma: NUMBER(10,2) gives "10,2" and then "10". A
                ' plain NUMBER has no parentheses, so sbstr returns the whole text, Val gives 0,
                ' and the line below takes 38.
                lngLength = Val( sbstr( sbstr( dataType, "(", ")" ), "", "," ) )
                If lngLength = 0 Then lngLength = 38
                ' Precision 10 gives Int(5.5) + 1 = 6 bytes; 38 gives 20.
                lngLength = Int( ( lngLength + 1 ) / 2 ) + 1
            Case "NVARCHAR2"
                ' Three bytes per declared character, then the same scaling as VARCHAR2.
                lngLength = Val( sbstr( dataType, "(", ")" ) ) * 3
                If lngLength > calcEnv.maxCodeSize Then
                    lngLength = Math.Ceiling( CDbl( lngLength ) * calcEnv.nameSizePar / 100 )
                End If
            Case "TIMESTAMP"
                lngLength = 11
            Case Else
                MsgBox( "認識できないデータ型 :" & dataType )
                lngLength = 0
                GoTo skip
        End Select
        ' Length prefix: 1 byte below 250, 3 bytes otherwise. So VARCHAR2(10) totals 11.
        lngLength = lngLength + IIf( lngLength < 250, 1, 3 )
        ' An index entry adds one byte, plus another above 127, so 11 becomes 12.
        If indexFlg Then
            lngLength = lngLength + 1 + IIf( lngLength > 127, 1, 0 )
        End If
skip:
        Return lngLength
    End Function

    '******************************************************************
    '*　処理名：calcLengthPostgre
    '******************************************************************
    Private Function calcLengthPostgre( ByVal dataType As String, ByVal toastFlg As Boolean, ByVal calcEnv As CalcParaEnv, ByRef toastChunks As Long ) As Long
        ' Parses the type the same way as calcLengthOracle. toastChunks is ByRef and keeps
        ' accumulating across the caller's columns; only VARCHAR with toastFlg set adds to it.
        Dim lngLength  As Long
        Dim buff       As String
        Dim size       As Long

        buff = sbstr( dataType, "", "(" )
        Select Case buff
            Case "DATE"
                lngLength = 4
            Case "INTEGER"
                lngLength = 4
            Case "NUMERIC"
                size      = Val( sbstr( sbstr( dataType, "(", ")" ), "", "," ) )
                If size = 0 Then size = 1000
                ' NUMERIC(10,2) gives 8 + Ceiling(2.5) × 2 = 14 bytes. With no precision, 1000 is
                ' assumed, which gives 508.
                lngLength = 8 + Math.Ceiling( size / 4 ) * 2
            Case "VARCHAR"
                size      = Val( sbstr( dataType, "(", ")" ) )
                ' VARCHAR(100) is over maxCodeSize 20: Ceiling(30) × 3 = 90 bytes, plus 4 gives
                ' 94. VARCHAR(10) stays at 4 + 10 = 14.
                If size > calcEnv.maxCodeSize Then
                    size  = Math.Ceiling( CDbl( size ) * calcEnv.nameSizePar / 100 )
                    size  = size * 3
                End If
                If toastFlg Then
                    ' A value below 1024 bytes takes one chunk. A 3600-byte value takes
                    ' Ceiling(3420 / 1994) = 2.
                    If size < 1024 Then
                        toastChunks = toastChunks + 1
                    Else
                        toastChunks = toastChunks + Math.Ceiling( size * 0.95 / 1994 )
                    End If
                    lngLength   = 20
                Else
                    lngLength = 4 + size
                End If
            Case "TIMESTAMP"
                lngLength = 8
            Case Else
                MsgBox( "認識できないデータ型 :" & dataType )
                lngLength = 0
                GoTo skip
        End Select

skip:
        Return lngLength
    End Function

    '******************************************************************
    '*　処理名：sbstr
    '******************************************************************
    Private Function sbstr( ByVal in1 As String, _
                            ByVal in2 As String, _
                            ByVal in3 As String ) As String
        ' Each delimiter is matched at its first occurrence. For example, ("NUMBER(10,2)", "(",
        ' ")") gives p1 = 8 and p11 = 12, which returns "10,2".
        Dim p1  As Integer
        Dim p11 As Integer

        'In1 の部分文字列を求めます。
        '・抽出開始位置はIn2の直後から
        '・抽出終了位置はIn3の直前まで
        '・In2が""の場合は、先頭から
        '・In3が""の場合は、末尾まで

        If in2 = "" Then
            p1 = 1
        Else
            p1 = InStr( in1, in2 )
            ' If the start delimiter is not found, the extract starts at the first character
            ' instead of failing.
            p1 = IIf( p1 = 0, 1, p1 + Len( in2 ) )
        End If

        If in3 = "" Then
            Return ( Trim( Mid( in1, p1 ) ) )
        Else
            p11 = InStr( in1, in3 )
            ' If the end delimiter is missing (p11 = 0) or lies before the start, the rest of the
            ' text is returned. So sbstr("DATE", "", "(") gives "DATE", and types without
            ' parentheses still match.
            If p1 > p11 Then
                Return ( Trim( Mid( in1, p1 ) ) )
            Else
                Return ( Trim( Mid( in1, p1, p11 - p1 ) ) )
            End If
        End If

    End Function


    '******************************************************************
    '*　処理名：writeScripts
    '******************************************************************
    Private Sub writeScripts(ByRef tbls As TableDataAry, ByRef params As Parameters)
        ' Each table always gets its CREATE TABLE file. The _idx.sql file is written only if the
        ' table has indexes and none of them carries INDEX_SIZE_OVER; otherwise a message box
        ' names the table.
        Dim i     As Integer
        Dim j     As Integer
        Dim hit   As Boolean

        For i = 0 To tbls.cnt - 1
            writeCrTable( tbls.tbl(i), params.exec )
            If tbls.tbl(i).indexCnt > 0 Then
                hit = False
                For j = 0 To tbls.tbl(i).indexCnt - 1
                    ' Only the Oracle branch of calcSize ever sets this marker.
                    hit = hit Or ( tbls.tbl(i).index(j).initSize = INDEX_SIZE_OVER )
                Next j
                If hit Then
                    MsgBox( "Indexの列サイズ合計が1ブロックの40%以上を超えています Table:" & tbls.tbl(i).tblName.p )
                Else
                    writeCrIndex( tbls.tbl(i), params.exec )
                End If
            End If
        Next i

    End Sub

    '******************************************************************
    '*　処理名：writeCrTable
    '******************************************************************
    Private Sub writeCrTable(ByRef tbl As TableData, ByRef para As ParaExec)
        ' OpenMode.Output replaces any earlier file of the same name. FreeFile supplies an unused
        ' file number, which is closed at the end.
        Dim filen  As Integer
        Dim i      As Integer
        Dim strBf  As String

        filen = FreeFile()
        ' The table's script is <outputPath><fileName>.sql; writeCrIndex writes <fileName>_idx.sql.
        FileOpen( filen, para.outputPath & tbl.fileName & ".sql", OpenMode.Output )

        If para.dropTblFlg Then
            PrintLine( filen, "DROP TABLE " & tbl.tblName.p & ";" )
        End If
        PrintLine( filen, "CREATE TABLE " & tbl.tblName.p )
        PrintLine( filen, "(" )
        For i = 0 To tbl.colCnt - 1
            'col name and data type
            strBf = vbTab & IIf( i = 0 , " " , "," ) & tbl.col(i).colName.p & vbTab & tbl.col(i).dataType
            If tbl.col(i).notNullFlg Then strBf = strBf & vbTab & "NOT NULL"
            PrintLine( filen, strBf )
        Next i
        PrintLine( filen, ")" )
        Select Case para.dbType
            Case 0 'Oracle
                ' The storage clause carries on the CREATE TABLE statement without a semicolon.
                ' The statement ends only at the TABLESPACE line.
                strBf = "PCTFREE " & tbl.PCTFREE & " STORAGE ( INITIAL " & tbl.initSize & " NEXT " & tbl.nextSize
                If para.maxExtents = 0 Then
                    PrintLine( filen, strBf & " MAXEXTENTS UNLIMITED )" )
                Else
                    PrintLine( filen, strBf & " MAXEXTENTS " & para.maxExtents & " )" )
                End If
            Case 1 'Postgres
                ' Postgres takes no storage clause, so the computed size is kept as a comment.
                PrintLine( filen, "-- INITIAL " & tbl.initSize )
        End Select
        ' Tablespace
        If ( para.tblspcUseFlg Or tbl.tblspcName = "" ) Then
            strBf = para.tblspcName
        Else
            strBf = tbl.tblspcName
        End If
        PrintLine( filen, "TABLESPACE " & strBf & ";" )
        ' The logical names become column comments.
        For i = 0 To tbl.colCnt - 1
            PrintLine( filen, "COMMENT ON COLUMN " & tbl.tblName.p & "." & tbl.col(i).colName.p & " IS '" & tbl.col(i).colName.l & "';" )
        Next i
        FileClose( filen )
    End Sub

    '******************************************************************
    '*　処理名：writeCrIndex
    '******************************************************************
    Private Sub writeCrIndex(ByRef tbl As TableData, ByRef para As ParaExec)
        ' All of a table's indexes go into one file. For each index: a name, an optional drop, the
        ' create statement, a sizing line, and a tablespace line that ends the statement.
        Dim filen  As Integer
        Dim i      As Integer
        Dim i2     As Integer
        Dim strBf   As String
        Dim idxName As String

        filen = FreeFile()
        FileOpen( filen, para.outputPath & tbl.fileName & "_idx.sql", OpenMode.Output )
        For i = 0 To tbl.indexCnt - 1
            ' Generated names are capped at 30 characters: 3 + 27, 7 + 23 or 6 + 24. The number is
            ' the index's 1-based position, so an unnamed unique non-key second index on test_tbl
            ' becomes "idxp02_test_tbl".
            If Trim( tbl.index(i).indexName ) = "" Then
                If tbl.index(i).indexPKFlag Then
                    idxName = "pk_" & Left( tbl.tblName.p, 27 )
                Else
                    If tbl.index(i).indexUniqueFlg Then
                        idxName = "idxp" & Format( i+1, "00" ) & "_" & Left( tbl.tblName.p , 23 )
                    Else
                        idxName = "idx" & Format( i+1, "00" ) & "_" & Left( tbl.tblName.p , 24 )
                    End If
                End If
            Else
                idxName = Trim( tbl.index(i).indexName )
            End If
            ' drop index
            If para.dropIdxFlg Then
                ' A primary key is a constraint, so it is dropped through ALTER TABLE: by PRIMARY
                ' KEY in Oracle and by constraint name in Postgres.
                If tbl.index(i).indexPKFlag Then
                    Select Case para.dbType
                        Case 0 'Oracle
                            PrintLine( filen, "ALTER TABLE " & tbl.tblName.p & " DROP PRIMARY KEY;" )
                        Case 1 'Postgres
                            PrintLine( filen, "ALTER TABLE " & tbl.tblName.p & " DROP CONSTRAINT " & idxName & ";" )
                    End Select
                Else
                    PrintLine( filen, "DROP INDEX " & idxName & ";" )
                End If
            End If

            If tbl.index(i).indexPKFlag Then
                strBf = "ALTER TABLE " & tbl.tblName.p & " ADD CONSTRAINT " & idxName & " PRIMARY KEY"
            Else
                strBf = "CREATE " & IIf( tbl.index(i).indexUniqueFlg , "UNIQUE " , "" ) & "INDEX " & idxName & " ON " & tbl.tblName.p
            End If
            For i2 = 0 To tbl.index(i).colCnt - 1
                ' colPos picks the table columns in key order. The sample's second index gives " (
                ' kbn_sc, cd_org".
                strBf = strBf & IIf( i2 = 0 , " ( " , ", " ) & tbl.col( tbl.index(i).colPos(i2) ).colName.p
            Next i2
            PrintLine( filen, strBf & " )" )
            Select Case para.dbType
                Case 0 'Oracle
                    ' USING INDEX followed by the TABLESPACE line continues the constraint
                    ' statement, so the key's index goes into the index tablespace.
                    If tbl.index(i).indexPKFlag Then
                        PrintLine( filen, "USING INDEX" )
                    End If
                    PrintLine( filen, "PCTFREE " & tbl.PCTFREE & " STORAGE ( INITIAL " & tbl.index(i).initSize & " NEXT " & tbl.index(i).nextSize & " )" )
                Case 1 'Postgres
                    ' A SQL line comment inside the statement, so the CREATE statement continues
                    ' on the next lines.
                    PrintLine( filen, "-- INITIAL " & tbl.index(i).initSize )
                    If tbl.index(i).indexPKFlag Then
                        PrintLine( filen, "USING INDEX" )
                    End If
            End Select

            ' tablespace
            If ( para.tblspcUseFlg Or tbl.idxspcName = "" ) Then
                strBf = para.idxspcName
            Else
                strBf = tbl.idxspcName
            End If
            PrintLine( filen, "TABLESPACE " & strBf & ";" )
        Next i
        FileClose( filen )

    End Sub

End Class
