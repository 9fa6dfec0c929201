''' <summary>
''' Checks the DDL generator end to end by filling its table and parameter structures by hand,
''' running its private calcSize and then writeScripts through reflection, and reading back the
''' table and index scripts it writes. runScript owns the setup: one table m_item with a two-column
''' index, a temporary output folder it deletes after reading, and size parameters shared by all
''' tests. Each test picks only the database, the column types, the key flag and the tablespace
''' flag. The assertions check the DROP and CREATE text, the storage clause and the INITIAL sizes
''' that calcSize derives from these fixed parameters.
''' </summary>
Public Class DDLTests

    ''' <summary>
    ''' Builds a one-table run with two columns (or colCnt, the rest typed as column 1) and one index;
    ''' calcSize and writeScripts are Private, so they are reached through reflection.
    ''' </summary>
    Private Shared Function runScript(dbType As Integer, dataType0 As String, dataType1 As String, pkFlg As Boolean, tblspcUseFlg As Boolean, Optional colCnt As Integer = 2) As String
        Dim tbls   As DDL.TableDataAry
        Dim params As DDL.Parameters
        ' The folder name ends with a separator because file names are joined to it by plain
        ' concatenation, as the reads of T100.sql and T100_idx.sql below also do.
        Dim dir    As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

        Directory.CreateDirectory(dir)
        tbls.cnt = 1
        ReDim tbls.tbl(0)
        With tbls.tbl(0)
            .tblName.p = "m_item"
            .fileName = "T100"
            .colCnt = colCnt
            ' The arrays are sized to the generator's maxima, not to colCnt, so only the first
            ' colCnt columns are filled and the rest stay empty.
            ReDim .col(DDL.MAX_COLUMN - 1)
            .col(0).colName.p = "cd_item"
            .col(0).colName.l = "item code"
            .col(0).dataType = dataType0
            .col(0).notNullFlg = True
            .col(1).colName.p = "nm_item"
            .col(1).colName.l = "item name"
            .col(1).dataType = dataType1
            ' With the default colCnt of 2 this loop does not run; the 18-column test adds columns
            ' c2 to c17, all of dataType1.
            For c As Integer = 2 To colCnt - 1
                .col(c).colName.p = "c" & c : .col(c).dataType = dataType1
            Next
            .indexCnt = 1
            ReDim .index(DDL.MAX_INDEX - 1)
            ReDim .index(0).colPos(DDL.MAX_INDEX_COLUMN - 1)
            ' With pkFlg the one index is both unique and the primary key, and the Oracle test
            ' expects ADD CONSTRAINT pk_m_item with USING INDEX; without it the PostgreSQL tests
            ' expect CREATE INDEX idx01_m_item.
            .index(0).indexUniqueFlg = pkFlg
            .index(0).indexPKFlag = pkFlg
            ' colPos lists column indexes in key order, so column 1 comes before column 0, which
            ' the tests expect as "( nm_item, cd_item )".
            .index(0).colCnt = 2
            .index(0).colPos(0) = 1
            .index(0).colPos(1) = 0
            .PCTFREE = 10
            .maxDataCnt = 10000
            .tblspcName = "TS_ITEM"
            .idxspcName = "TS_ITEM_IDX"
        End With
        With params.exec
            .dbType = dbType
            .outputPath = dir
            ' With tblspcUseFlg False the table keeps its own TS_ITEM and TS_ITEM_IDX, as the
            ' Oracle test asserts; with True the PostgreSQL test expects TS_RUN and TS_RUN_IDX
            ' instead.
            .tblspcUseFlg = tblspcUseFlg
            .tblspcName = "TS_RUN"
            .idxspcName = "TS_RUN_IDX"
            .calcTblFlg = True
            .calcIdxFlg = True
            .dropTblFlg = True
            .dropIdxFlg = True
        End With
        With params.calcOra
            .DB_BLOCK_SIZE = 8 : .UB1 = 1 : .UB4 = 4 : .SB2 = 2 : .KCBH = 20
            .KTBIT = 24 : .KTBBH = 48 : .KDBH = 14 : .KDBT = 4
            .InitransTable = 1 : .InitransIndex = 2
        End With
        With params.calcEnv
            .createSizePar = 10
            .maxCodeSize = 20
            .nameSizePar = 30
        End With

        ' Both calls get this same array, so whatever calcSize leaves in it is what writeScripts
        ' sees; each call gets a fresh DDL instance.
        Dim args As Object() = {tbls, params}
        For Each name As String In {"calcSize", "writeScripts"}
            GetType(DDL).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New DDL(), args)
        Next
        runScript = File.ReadAllText(dir & "T100.sql", Text.Encoding.Default) & File.ReadAllText(dir & "T100_idx.sql", Text.Encoding.Default)
        Directory.Delete(dir, True)
    End Function

    <Fact>
    Public Sub Oracle_WritesTableStorageAndPrimaryKey()
        Dim s As String = runScript(0, "VARCHAR2(10)", "VARCHAR2(100)", True, False)

        ' Row 3 + 11 + 31 + 2 = 47 bytes, 155 rows a block: 65 blocks, 7 after 10%, 56K.
        Assert.Contains("DROP TABLE m_item;", s)
        Assert.Contains(vbTab & " cd_item" & vbTab & "VARCHAR2(10)" & vbTab & "NOT NULL", s)
        Assert.Contains(vbTab & ",nm_item" & vbTab & "VARCHAR2(100)" & vbCrLf, s)
        Assert.Contains("PCTFREE 10 STORAGE ( INITIAL 56K NEXT 56K MAXEXTENTS UNLIMITED )" & vbCrLf & "TABLESPACE TS_ITEM;", s)
        Assert.Contains("COMMENT ON COLUMN m_item.nm_item IS 'item name';", s)
        ' Key 8 + 32 + 12 = 52 bytes: 138 a block, 77 blocks, 8 after 10%, 64K.
        Assert.Contains("ALTER TABLE m_item DROP PRIMARY KEY;", s)
        Assert.Contains("ALTER TABLE m_item ADD CONSTRAINT pk_m_item PRIMARY KEY ( nm_item, cd_item )" & vbCrLf & "USING INDEX" & vbCrLf &
                        "PCTFREE 10 STORAGE ( INITIAL 64K NEXT 64K )" & vbCrLf & "TABLESPACE TS_ITEM_IDX;", s)
    End Sub

    <Fact>
    Public Sub Postgres_WritesTableAndIndexWithRunTablespace()
        Dim s As String = runScript(1, "VARCHAR(10)", "INTEGER", False, True)

        ' Row 32 + 14 + 4 = 50 bytes, 163 rows a block: 62 blocks, 7 after 10%, 56K.
        Assert.Contains("DROP TABLE m_item;", s)
        Assert.Contains(vbTab & " cd_item" & vbTab & "VARCHAR(10)" & vbTab & "NOT NULL", s)
        Assert.Contains(")" & vbCrLf & "-- INITIAL 56K" & vbCrLf & "TABLESPACE TS_RUN;", s)
        ' Key 8 + 18 + 4 = 30 bytes, 271 a block: 47 blocks, 5 after 10%, 40K.
        Assert.Contains("DROP INDEX idx01_m_item;", s)
        Assert.Contains("CREATE INDEX idx01_m_item ON m_item ( nm_item, cd_item )" & vbCrLf & "-- INITIAL 40K" & vbCrLf & "TABLESPACE TS_RUN_IDX;", s)
        ' PostgreSQL output carries sizes only as "-- INITIAL" comments, so neither script may
        ' contain PCTFREE.
        Assert.DoesNotContain("PCTFREE", s)
    End Sub

    <Fact>
    Public Sub Postgres_RowLargerThanABlockTakesWholeBlocks()
        Dim s As String = runScript(1, "VARCHAR(10)", "NUMERIC", False, False, 18)

        ' Row 32 + 20 + 17 * 508 = 8688 bytes, over the 8172 free: 2 blocks a row and 1 toast chunk, 30000 blocks,
        ' 3000 after 10%, 24000K.
        Assert.Contains(")" & vbCrLf & "-- INITIAL 24000K", s)
    End Sub

End Class
