''' <summary>
''' Holds one FIRMALAR row in public fields and copies it between a local SQL Server CE table on
''' dbConnCE and a server table on dbConn. Local methods build SQL text straight from the fields and
''' run it, while Select_Local and Select_Online fill the fields from the row whose fir_RECno
''' matches. UploadToServer pushes the fields to the server. Download_All_FromServer walks server
''' rows, loads each into these same fields and saves it through Insert_Local or Update_Local.
''' Constructing an instance resets the fields and, when the local connection is open, creates the
''' local table if it is missing.
''' </summary>
Public Class clsFIRMALAR
    '								NOT:Buradaki alan isimleri VERI TABANI Alan isimleri ile AYNI olmali
    '••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
    Public fir_RECno As Long
    ''' <summary>
    ''' fir_RECno, declared just above, is the key that every per-row statement matches on. A value
    ''' of 0 means the instance has no number yet, and both Insert_Local and UploadToServer treat
    ''' that as a new row. fir_RECid_RECno is copied as given everywhere except in a server insert,
    ''' where the new server row gets it set equal to its own generated fir_RECno.
    ''' </summary>
    Public fir_RECid_DBCno As Int32
    Public fir_RECid_RECno As Long
    Public fir_SpecRECno As Long
    ''' <summary>
    ''' This field and the integer fields up to fir_checksum are copied one-to-one into INT columns
    ''' by every read and write. None of the methods here uses their values to choose a branch or
    ''' build a filter. Their content is therefore entirely up to the code that fills the instance
    ''' before a save.
    ''' </summary>
    Public fir_iptal As Long
    Public fir_fileid As Int32
    Public fir_hidden As Long
    Public fir_kilitli As Long
    Public fir_degisti As Long
    Public fir_checksum As Long
    ''' <summary>
    ''' The create and last-update user and date fields are written exactly as given by Insert_Local
    ''' and Update_Local. UploadToServer ignores their values: it stamps glb_User_no and the
    ''' server's GETDATE() instead, and touches the create pair only when inserting. A server
    ''' download then brings those stamped values back into the local table.
    ''' </summary>
    Public fir_create_user As Int32
    ''' <summary>
    ''' 1900-01-01 serves as the empty date: the constructor sets it, and Select_Local,
    ''' Select_Online and the download loop substitute it for a NULL column. Code that tests whether
    ''' a date was ever set should compare against that value rather than DateTime.MinValue, which a
    ''' new instance never holds.
    ''' </summary>
    Public fir_create_date As DateTime
    Public fir_lastup_user As Int32
    Public fir_lastup_date As DateTime
    ''' <summary>
    ''' String fields are stored in nVARCHAR columns whose widths are fixed in CreateTable_Local,
    ''' for example four characters for each of these three. The write methods trim surrounding
    ''' spaces and turn single quotes into spaces but never shorten the text, so callers must keep
    ''' values within the column widths.
    ''' </summary>
    Public fir_special1 As String
    Public fir_special2 As String
    Public fir_special3 As String
    Public fir_sirano As Long
    Public fir_unvan As String
    Public fir_unvan2 As String
    Public fir_TCkimlik As String
    Public fir_Yazisma As String
    Public fir_Bordro As String
    Public fir_FHesapNo As String
    Public fir_FVergiDaire As String
    Public fir_FVergiNo As String
    Public fir_FBolgeNo As String
    Public fir_Muhtasar As Long
    Public fir_Isci As Long
    Public fir_BasTar As DateTime
    Public fir_Istigal As String
    Public fir_Defter As Long
    Public fir_TicSicilNo As String
    ''' <summary>
    ''' Fifteen numbered Long fields, each with its own INT column. Every statement that reads or
    ''' writes the fields lists them in order from 1 to 15. Adding a sixteenth means editing
    ''' CreateTable_Local, Insert_Local, Update_Local, both selects, both branches of
    ''' UploadToServer, the download select and loop, and the constructor.
    ''' </summary>
    Public fir_IslIzn1 As Long
    Public fir_IslIzn2 As Long
    Public fir_IslIzn3 As Long
    Public fir_IslIzn4 As Long
    Public fir_IslIzn5 As Long
    Public fir_IslIzn6 As Long
    Public fir_IslIzn7 As Long
    Public fir_IslIzn8 As Long
    Public fir_IslIzn9 As Long
    Public fir_IslIzn10 As Long
    Public fir_IslIzn11 As Long
    Public fir_IslIzn12 As Long
    Public fir_IslIzn13 As Long
    Public fir_IslIzn14 As Long
    Public fir_IslIzn15 As Long
    ''' <summary>
    ''' Byte fields such as this one, the neolacak and limittipi fields, fir_isletmetipi and
    ''' fir_mukellefiyet are kept in INT columns. On a read, the column value is narrowed to Byte on
    ''' assignment, so only values from 0 to 255 can be loaded without an overflow exception.
    ''' </summary>
    Public fir_SmmEntegrasyon As Byte
    Public fir_Mali_Mus_firmasi As Long
    Public fir_Iso_no As String
    Public fir_maasBankaKod As String
    Public fir_baslangic_tarihi As DateTime
    Public fir_OTVden_muaf As Long
    ''' <summary>
    ''' Ten numbered groups of four fields follow, each in the order yuzde, neolacak, limityuzde,
    ''' limittipi: two Doubles and two Bytes. The Doubles pass through CommaToPoint before they are
    ''' placed in SQL text and are stored as FLOAT. The Bytes are written as plain numbers into INT
    ''' columns.
    ''' </summary>
    Public fir_krediriskyuzde1 As Double
    Public fir_krediriskneolacak1 As Byte
    Public fir_kredirisklimityuzde1 As Double
    Public fir_kredirisklimittipi1 As Byte
    Public fir_krediriskyuzde2 As Double
    Public fir_krediriskneolacak2 As Byte
    Public fir_kredirisklimityuzde2 As Double
    Public fir_kredirisklimittipi2 As Byte
    Public fir_krediriskyuzde3 As Double
    Public fir_krediriskneolacak3 As Byte
    Public fir_kredirisklimityuzde3 As Double
    Public fir_kredirisklimittipi3 As Byte
    Public fir_krediriskyuzde4 As Double
    Public fir_krediriskneolacak4 As Byte
    Public fir_kredirisklimityuzde4 As Double
    Public fir_kredirisklimittipi4 As Byte
    Public fir_krediriskyuzde5 As Double
    Public fir_krediriskneolacak5 As Byte
    Public fir_kredirisklimityuzde5 As Double
    Public fir_kredirisklimittipi5 As Byte
    Public fir_krediriskyuzde6 As Double
    Public fir_krediriskneolacak6 As Byte
    Public fir_kredirisklimityuzde6 As Double
    Public fir_kredirisklimittipi6 As Byte
    Public fir_krediriskyuzde7 As Double
    Public fir_krediriskneolacak7 As Byte
    Public fir_kredirisklimityuzde7 As Double
    Public fir_kredirisklimittipi7 As Byte
    Public fir_krediriskyuzde8 As Double
    Public fir_krediriskneolacak8 As Byte
    Public fir_kredirisklimityuzde8 As Double
    Public fir_kredirisklimittipi8 As Byte
    Public fir_krediriskyuzde9 As Double
    Public fir_krediriskneolacak9 As Byte
    Public fir_kredirisklimityuzde9 As Double
    Public fir_kredirisklimittipi9 As Byte
    Public fir_krediriskyuzde10 As Double
    Public fir_krediriskneolacak10 As Byte
    Public fir_kredirisklimityuzde10 As Double
    Public fir_kredirisklimittipi10 As Byte
    Public fir_def_kasakodu As String
    Public fir_isletmetipi As Byte
    Public fir_isletmefaliyetturu As String
    Public fir_kdvucaylik As Long
    Public fir_EAN_kodu As String
    Public fir_mukellefiyet As Byte
    Public fir_kan_kab_ed_gider_kodu As String
    '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
    Public bTransfer As Long
    ''' <summary>
    ''' Extra SQL appended after WHERE 1=1 in Download_All_FromServer, both in the local max-date
    ''' query and in the server count and row queries. It must be empty or begin with a connective,
    ''' for example " AND fir_iptal=0". The constructor clears it. bTransfer, declared just above,
    ''' exists only in the local table. The local insert, update and select carry it, while no
    ''' server statement reads or writes it.
    ''' </summary>
    Public sFilter As String
    '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            ' The shared local connection must already be open; this method does not check its
            ' state, unlike Select_Local and DropTable.
            .Connection = dbConnCE
            ' Column names must match the field names exactly, because every other statement
            ' refers to columns by those names. Long and Byte fields map to INT, Double to FLOAT,
            ' DateTime to DATETIME and String to nVARCHAR of the width given. bTransfer is added
            ' last as a column that exists only in the local table.
            .CommandText = "CREATE TABLE FIRMALAR(" & _
                        "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                        "fir_RECno INT DEFAULT 0 " & _
                        ",fir_RECid_DBCno INT DEFAULT 0" & _
                        ",fir_RECid_RECno INT DEFAULT 0" & _
                        ",fir_SpecRECno INT DEFAULT 0" & _
                        ",fir_iptal INT DEFAULT 0" & _
                        ",fir_fileid INT DEFAULT 0" & _
                        ",fir_hidden INT DEFAULT 0" & _
                        ",fir_kilitli INT DEFAULT 0 " & _
                        ",fir_degisti INT DEFAULT 0" & _
                        ",fir_checksum INT DEFAULT 0" & _
                        ",fir_create_user INT DEFAULT 0" & _
                        ",fir_create_date DATETIME DEFAULT 0" & _
                        ",fir_lastup_user INT DEFAULT 0" & _
                        ",fir_lastup_date DATETIME DEFAULT 0" & _
                        ",fir_special1 nVARCHAR(4)  DEFAULT ''" & _
                        ",fir_special2 nVARCHAR(4)  DEFAULT ''" & _
                        ",fir_special3 nVARCHAR(4)  DEFAULT ''" & _
                        ",fir_sirano INT DEFAULT 0" & _
                        ",fir_unvan nVARCHAR(50)  DEFAULT ''" & _
                        ",fir_unvan2 nVARCHAR(50)  DEFAULT ''" & _
                        ",fir_TCkimlik nVARCHAR(15)  DEFAULT ''" & _
                        ",fir_Yazisma nVARCHAR(10)  DEFAULT ''" & _
                        ",fir_Bordro nVARCHAR(10)  DEFAULT ''" & _
                        ",fir_FHesapNo nVARCHAR(10)  DEFAULT ''" & _
                        ",fir_FVergiDaire nVARCHAR(10)  DEFAULT ''" & _
                        ",fir_FVergiNo nVARCHAR(20)  DEFAULT ''" & _
                        ",fir_FBolgeNo nVARCHAR(20)  DEFAULT ''" & _
                        ",fir_Muhtasar INT DEFAULT 0" & _
                        ",fir_Isci INT DEFAULT 0 " & _
                        ",fir_BasTar DATETIME DEFAULT 0" & _
                        ",fir_Istigal nVARCHAR(40)  DEFAULT ''" & _
                        ",fir_Defter INT DEFAULT 0" & _
                        ",fir_TicSicilNo nVARCHAR(25)  DEFAULT ''" & _
                        ",fir_IslIzn1 INT DEFAULT 0" & _
                        ",fir_IslIzn2 INT DEFAULT 0" & _
                        ",fir_IslIzn3 INT DEFAULT 0 " & _
                        ",fir_IslIzn4 INT DEFAULT 0" & _
                        ",fir_IslIzn5 INT DEFAULT 0" & _
                        ",fir_IslIzn6 INT DEFAULT 0" & _
                        ",fir_IslIzn7 INT DEFAULT 0" & _
                        ",fir_IslIzn8 INT DEFAULT 0" & _
                        ",fir_IslIzn9 INT DEFAULT 0" & _
                        ",fir_IslIzn10 INT DEFAULT 0 " & _
                        ",fir_IslIzn11 INT DEFAULT 0" & _
                        ",fir_IslIzn12 INT DEFAULT 0" & _
                        ",fir_IslIzn13 INT DEFAULT 0" & _
                        ",fir_IslIzn14 INT DEFAULT 0" & _
                        ",fir_IslIzn15 INT DEFAULT 0" & _
                        ",fir_SmmEntegrasyon INT DEFAULT 0" & _
                        ",fir_Mali_Mus_firmasi INT DEFAULT 0 " & _
                        ",fir_Iso_no nVARCHAR(15)  DEFAULT ''" & _
                        ",fir_maasBankaKod nVARCHAR(25)  DEFAULT ''" & _
                        ",fir_baslangic_tarihi DATETIME DEFAULT 0" & _
                        ",fir_OTVden_muaf INT DEFAULT 0" & _
                        ",fir_krediriskyuzde1 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak1 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde1 FLOAT DEFAULT 0 " & _
                        ",fir_kredirisklimittipi1 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde2 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak2 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde2 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi2 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde3 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak3 INT DEFAULT 0 " & _
                        ",fir_kredirisklimityuzde3 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi3 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde4 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak4 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde4 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi4 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde5 FLOAT DEFAULT 0 " & _
                        ",fir_krediriskneolacak5 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde5 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi5 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde6 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak6 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde6 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi6 INT DEFAULT 0 " & _
                        ",fir_krediriskyuzde7 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak7 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde7 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi7 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde8 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak8 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde8 FLOAT DEFAULT 0 " & _
                        ",fir_kredirisklimittipi8 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde9 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak9 INT DEFAULT 0" & _
                        ",fir_kredirisklimityuzde9 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi9 INT DEFAULT 0" & _
                        ",fir_krediriskyuzde10 FLOAT DEFAULT 0" & _
                        ",fir_krediriskneolacak10 INT DEFAULT 0 " & _
                        ",fir_kredirisklimityuzde10 FLOAT DEFAULT 0" & _
                        ",fir_kredirisklimittipi10 INT DEFAULT 0" & _
                        ",fir_def_kasakodu nVARCHAR(25)  DEFAULT ''" & _
                        ",fir_isletmetipi INT DEFAULT 0" & _
                        ",fir_isletmefaliyetturu nVARCHAR(20)  DEFAULT ''" & _
                        ",fir_kdvucaylik INT DEFAULT 0" & _
                        ",fir_EAN_kodu nVARCHAR(7)  DEFAULT ''" & _
                        ",fir_mukellefiyet INT DEFAULT 0" & _
                        ",fir_kan_kab_ed_gider_kodu nVARCHAR(25)  DEFAULT ''" & _
                        ",bTransfer INT DEFAULT 0" & _
                            ")"
            ' The DDL runs immediately and the command is disposed right after. An exception from
            ' ExecuteNonQuery propagates to the caller before Dispose is reached, because the
            ' method has no error handler.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row. When fir_RECno is 0, it first assigns the next
    ''' number from the local table and stores it back in the field, so after the call the instance
    ''' carries the number the row was saved under. Any non-zero fir_RECno is kept unchanged; the
    ''' download loop relies on this to store rows under their server numbers.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim cmdID As New SqlServerCe.SqlCeCommand
        Dim dr_ID As SqlServerCe.SqlCeDataReader

        ' Numbering example: if the local rows have fir_RECno 3 and 7, MAX returns 7 and the new
        ' row gets 8. On an empty table MAX returns NULL, so the field stays 0 and becomes 1. The
        ' number comes from the highest stored value, not a row count, so numbers freed below the
        ' maximum by deletions are not reused.
        If fir_RECno = 0 Then
            cmdID.Connection = dbConnCE
            cmdID.CommandText = "SELECT MAX(fir_RECno) as MAXID FROM FIRMALAR WHERE 1=1 "
            dr_ID = cmdID.ExecuteReader
            If dr_ID.Read Then
                ' The IsDBNull guard covers the empty-table case. There the aggregate still
                ' returns one row, but its value is NULL.
                If Not IsDBNull(dr_ID("MAXID")) Then fir_RECno = dr_ID("MAXID")
            End If
            dr_ID.Close()
            dr_ID.Dispose()
            cmdID.Dispose()
            ' The increment sits outside the reader block, so it also runs when no MAX value was
            ' found. That is how an empty table yields 1.
            fir_RECno = fir_RECno + 1
        End If

        With cmd
            .Connection = dbConnCE
            ' Values are spliced into the SQL text in the same order as the column list. Each
            ' string is trimmed and each single quote becomes a space, so ab'c followed by a space
            ' is stored as "ab c". Dates go through SQLDateTime and Doubles through CommaToPoint.
            ' Adding or removing a column means editing both lists at the same position.
            .CommandText = "INSERT INTO FIRMALAR (" & _
                                        "fir_RECno, " & _
                                        "fir_RECid_DBCno" & _
                                        ",fir_RECid_RECno" & _
                                        ",fir_SpecRECno" & _
                                        ",fir_iptal" & _
                                        ",fir_fileid" & _
                                        ",fir_hidden" & _
                                        ",fir_kilitli" & _
                                        ", fir_degisti" & _
                                        ",fir_checksum" & _
                                        ",fir_create_user" & _
                                        ",fir_create_date" & _
                                        ",fir_lastup_user" & _
                                        ",fir_lastup_date" & _
                                        ",fir_special1" & _
                                        ", fir_special2" & _
                                        ",fir_special3" & _
                                        ",fir_sirano" & _
                                        ",fir_unvan" & _
                                        ",fir_unvan2" & _
                                        ",fir_TCkimlik" & _
                                        ",fir_Yazisma" & _
                                        ", fir_Bordro" & _
                                        ",fir_FHesapNo" & _
                                        ",fir_FVergiDaire" & _
                                        ",fir_FVergiNo" & _
                                        ",fir_FBolgeNo" & _
                                        ",fir_Muhtasar" & _
                                        ",fir_Isci" & _
                                        ", fir_BasTar" & _
                                        ",fir_Istigal" & _
                                        ",fir_Defter" & _
                                        ",fir_TicSicilNo" & _
                                        ",fir_IslIzn1" & _
                                        ",fir_IslIzn2" & _
                                        ",fir_IslIzn3" & _
                                        ", fir_IslIzn4" & _
                                        ",fir_IslIzn5" & _
                                        ",fir_IslIzn6" & _
                                        ",fir_IslIzn7" & _
                                        ",fir_IslIzn8" & _
                                        ",fir_IslIzn9" & _
                                        ",fir_IslIzn10" & _
                                        ", fir_IslIzn11" & _
                                        ",fir_IslIzn12" & _
                                        ",fir_IslIzn13" & _
                                        ",fir_IslIzn14" & _
                                        ",fir_IslIzn15" & _
                                        ",fir_SmmEntegrasyon" & _
                                        ",fir_Mali_Mus_firmasi" & _
                                        ", fir_Iso_no" & _
                                        ",fir_maasBankaKod" & _
                                        ",fir_baslangic_tarihi" & _
                                        ",fir_OTVden_muaf" & _
                                        ",fir_krediriskyuzde1" & _
                                        ",fir_krediriskneolacak1" & _
                                        ",fir_kredirisklimityuzde1" & _
                                        ", fir_kredirisklimittipi1" & _
                                        ",fir_krediriskyuzde2" & _
                                        ",fir_krediriskneolacak2" & _
                                        ",fir_kredirisklimityuzde2" & _
                                        ",fir_kredirisklimittipi2" & _
                                        ",fir_krediriskyuzde3" & _
                                        ",fir_krediriskneolacak3" & _
                                        ", fir_kredirisklimityuzde3" & _
                                        ",fir_kredirisklimittipi3" & _
                                        ",fir_krediriskyuzde4" & _
                                        ",fir_krediriskneolacak4" & _
                                        ",fir_kredirisklimityuzde4" & _
                                        ",fir_kredirisklimittipi4" & _
                                        ",fir_krediriskyuzde5" & _
                                        ", fir_krediriskneolacak5" & _
                                        ",fir_kredirisklimityuzde5" & _
                                        ",fir_kredirisklimittipi5" & _
                                        ",fir_krediriskyuzde6" & _
                                        ",fir_krediriskneolacak6" & _
                                        ",fir_kredirisklimityuzde6" & _
                                        ",fir_kredirisklimittipi6" & _
                                        ", fir_krediriskyuzde7" & _
                                        ",fir_krediriskneolacak7" & _
                                        ",fir_kredirisklimityuzde7" & _
                                        ",fir_kredirisklimittipi7" & _
                                        ",fir_krediriskyuzde8" & _
                                        ",fir_krediriskneolacak8" & _
                                        ",fir_kredirisklimityuzde8" & _
                                        ", fir_kredirisklimittipi8" & _
                                        ",fir_krediriskyuzde9" & _
                                        ",fir_krediriskneolacak9" & _
                                        ",fir_kredirisklimityuzde9" & _
                                        ",fir_kredirisklimittipi9" & _
                                        ",fir_krediriskyuzde10" & _
                                        ",fir_krediriskneolacak10" & _
                                        ", fir_kredirisklimityuzde10" & _
                                        ",fir_kredirisklimittipi10" & _
                                        ",fir_def_kasakodu" & _
                                        ",fir_isletmetipi" & _
                                        ",fir_isletmefaliyetturu" & _
                                        ",fir_kdvucaylik" & _
                                        ",fir_EAN_kodu" & _
                                        ", fir_mukellefiyet" & _
                                        ",fir_kan_kab_ed_gider_kodu" & _
                                        ",bTransfer" & _
                                        ") VALUES (" & _
                                          fir_RECno & ", " & _
                                          fir_RECid_DBCno & _
                                          "," & fir_RECid_RECno & _
                                          "," & fir_SpecRECno & _
                                          "," & fir_iptal & _
                                          "," & fir_fileid & _
                                          "," & fir_hidden & _
                                          "," & fir_kilitli & _
                                          ", " & fir_degisti & _
                                          "," & fir_checksum & _
                                          "," & fir_create_user & _
                                          "," & SQLDateTime(fir_create_date) & _
                                          "," & fir_lastup_user & _
                                          "," & SQLDateTime(fir_lastup_date) & _
                                          ",'" & Replace(Trim(fir_special1), "'", " ") & _
                                          "', '" & Replace(Trim(fir_special2), "'", " ") & _
                                          "','" & Replace(Trim(fir_special3), "'", " ") & _
                                          "'," & fir_sirano & _
                                          ",'" & Replace(Trim(fir_unvan), "'", " ") & _
                                          "','" & Replace(Trim(fir_unvan2), "'", " ") & _
                                          "','" & Replace(Trim(fir_TCkimlik), "'", " ") & _
                                          "','" & Replace(Trim(fir_Yazisma), "'", " ") & _
                                          "', '" & Replace(Trim(fir_Bordro), "'", " ") & _
                                          "','" & Replace(Trim(fir_FHesapNo), "'", " ") & _
                                          "','" & Replace(Trim(fir_FVergiDaire), "'", " ") & _
                                          "','" & Replace(Trim(fir_FVergiNo), "'", " ") & _
                                          "','" & Replace(Trim(fir_FBolgeNo), "'", " ") & _
                                          "'," & fir_Muhtasar & _
                                          "," & fir_Isci & _
                                          ", " & SQLDateTime(fir_BasTar) & _
                                          ",'" & Replace(Trim(fir_Istigal), "'", " ") & _
                                          "'," & fir_Defter & _
                                          ",'" & Replace(Trim(fir_TicSicilNo), "'", " ") & _
                                          "'," & fir_IslIzn1 & _
                                          "," & fir_IslIzn2 & _
                                          "," & fir_IslIzn3 & _
                                          ", " & fir_IslIzn4 & _
                                          "," & fir_IslIzn5 & _
                                          "," & fir_IslIzn6 & _
                                          "," & fir_IslIzn7 & _
                                          "," & fir_IslIzn8 & _
                                          "," & fir_IslIzn9 & _
                                          "," & fir_IslIzn10 & _
                                          ", " & fir_IslIzn11 & _
                                          "," & fir_IslIzn12 & _
                                          "," & fir_IslIzn13 & _
                                          "," & fir_IslIzn14 & _
                                          "," & fir_IslIzn15 & _
                                          "," & fir_SmmEntegrasyon & _
                                          "," & fir_Mali_Mus_firmasi & _
                                          ", '" & Replace(Trim(fir_Iso_no), "'", " ") & _
                                          "','" & Replace(Trim(fir_maasBankaKod), "'", " ") & _
                                          "'," & SQLDateTime(fir_baslangic_tarihi) & _
                                          "," & fir_OTVden_muaf & _
                                          "," & CommaToPoint(fir_krediriskyuzde1) & _
                                          "," & fir_krediriskneolacak1 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde1) & _
                                          ", " & fir_kredirisklimittipi1 & _
                                          "," & CommaToPoint(fir_krediriskyuzde2) & _
                                          "," & fir_krediriskneolacak2 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde2) & _
                                          "," & fir_kredirisklimittipi2 & _
                                          "," & CommaToPoint(fir_krediriskyuzde3) & _
                                          "," & fir_krediriskneolacak3 & _
                                          ", " & CommaToPoint(fir_kredirisklimityuzde3) & _
                                          "," & fir_kredirisklimittipi3 & _
                                          "," & CommaToPoint(fir_krediriskyuzde4) & _
                                          "," & fir_krediriskneolacak4 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde4) & _
                                          "," & fir_kredirisklimittipi4 & _
                                          "," & CommaToPoint(fir_krediriskyuzde5) & _
                                          ", " & fir_krediriskneolacak5 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde5) & _
                                          "," & fir_kredirisklimittipi5 & _
                                          "," & CommaToPoint(fir_krediriskyuzde6) & _
                                          "," & fir_krediriskneolacak6 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde6) & _
                                          "," & fir_kredirisklimittipi6 & _
                                          ", " & CommaToPoint(fir_krediriskyuzde7) & _
                                          "," & fir_krediriskneolacak7 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde7) & _
                                          "," & fir_kredirisklimittipi7 & _
                                          "," & CommaToPoint(fir_krediriskyuzde8) & _
                                          "," & fir_krediriskneolacak8 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde8) & _
                                          ", " & fir_kredirisklimittipi8 & _
                                          "," & CommaToPoint(fir_krediriskyuzde9) & _
                                          "," & fir_krediriskneolacak9 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde9) & _
                                          "," & fir_kredirisklimittipi9 & _
                                          "," & CommaToPoint(fir_krediriskyuzde10) & _
                                          "," & fir_krediriskneolacak10 & _
                                          ", " & CommaToPoint(fir_kredirisklimityuzde10) & _
                                          "," & fir_kredirisklimittipi10 & _
                                          ",'" & Replace(Trim(fir_def_kasakodu), "'", " ") & _
                                          "'," & fir_isletmetipi & _
                                          ",'" & Replace(Trim(fir_isletmefaliyetturu), "'", " ") & _
                                          "'," & fir_kdvucaylik & _
                                          ",'" & Replace(Trim(fir_EAN_kodu), "'", " ") & _
                                          "', " & fir_mukellefiyet & _
                                          ",'" & Replace(Trim(fir_kan_kab_ed_gider_kodu), "'", " ") & _
                                          "'," & bTransfer & _
                                            ")"

            ' ExecuteNonQuery raises any conversion or constraint failure straight to the caller.
            ' The method has no error handler and returns no meaningful value, so success is
            ' signalled only by the absence of an exception.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Rewrites every local column, bTransfer included, in all rows whose fir_RECno equals the
    ''' field. fir_RECno appears in both the SET list and the WHERE clause with the same value, so
    ''' the key itself never changes. If no row matches, the statement affects nothing and no error
    ''' is raised, so a missing row stays missing.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Uses the same value formatting as Insert_Local: trimmed, quote-stripped strings,
            ' SQLDateTime for dates and CommaToPoint for Doubles. A row written by either method
            ' and read back by Select_Local therefore yields the same trimmed text.
            .CommandText = "UPDATE FIRMALAR SET fir_RECno = " & fir_RECno & _
                                                    ",fir_RECid_DBCno = " & fir_RECid_DBCno & _
                                                    ",fir_RECid_RECno = " & fir_RECid_RECno & _
                                                    ",fir_SpecRECno = " & fir_SpecRECno & _
                                                    ",fir_iptal = " & fir_iptal & _
                                                    ",fir_fileid = " & fir_fileid & _
                                                    ",fir_hidden = " & fir_hidden & _
                                                    ",fir_kilitli = " & fir_kilitli & _
                                                    ",fir_degisti = " & fir_degisti & _
                                                    ",fir_checksum = " & fir_checksum & _
                                                    ",fir_create_user = " & fir_create_user & _
                                                    ",fir_create_date = " & SQLDateTime(fir_create_date) & _
                                                    ",fir_lastup_user = " & fir_lastup_user & _
                                                    ",fir_lastup_date = " & SQLDateTime(fir_lastup_date) & _
                                                    ",fir_special1 = '" & Replace(Trim(fir_special1), "'", " ") & _
                                                    "',fir_special2 = '" & Replace(Trim(fir_special2), "'", " ") & _
                                                    "',fir_special3 = '" & Replace(Trim(fir_special3), "'", " ") & _
                                                    "',fir_sirano = " & fir_sirano & _
                                                    ",fir_unvan = '" & Replace(Trim(fir_unvan), "'", " ") & _
                                                    "',fir_unvan2 = '" & Replace(Trim(fir_unvan2), "'", " ") & _
                                                    "',fir_TCkimlik = '" & Replace(Trim(fir_TCkimlik), "'", " ") & _
                                                    "',fir_Yazisma = '" & Replace(Trim(fir_Yazisma), "'", " ") & _
                                                    "',fir_Bordro = '" & Replace(Trim(fir_Bordro), "'", " ") & _
                                                    "',fir_FHesapNo = '" & Replace(Trim(fir_FHesapNo), "'", " ") & _
                                                    "',fir_FVergiDaire = '" & Replace(Trim(fir_FVergiDaire), "'", " ") & _
                                                    "',fir_FVergiNo = '" & Replace(Trim(fir_FVergiNo), "'", " ") & _
                                                    "',fir_FBolgeNo = '" & Replace(Trim(fir_FBolgeNo), "'", " ") & _
                                                    "',fir_Muhtasar = " & fir_Muhtasar & _
                                                    ",fir_Isci = " & fir_Isci & _
                                                    ",fir_BasTar = " & SQLDateTime(fir_BasTar) & _
                                                    ",fir_Istigal = '" & Replace(Trim(fir_Istigal), "'", " ") & _
                                                    "',fir_Defter = " & fir_Defter & _
                                                    ",fir_TicSicilNo = '" & Replace(Trim(fir_TicSicilNo), "'", " ") & _
                                                    "',fir_IslIzn1 = " & fir_IslIzn1 & _
                                                    ",fir_IslIzn2 = " & fir_IslIzn2 & _
                                                    ",fir_IslIzn3 = " & fir_IslIzn3 & _
                                                    ",fir_IslIzn4 = " & fir_IslIzn4 & _
                                                    ",fir_IslIzn5 = " & fir_IslIzn5 & _
                                                    ",fir_IslIzn6 = " & fir_IslIzn6 & _
                                                    ",fir_IslIzn7 = " & fir_IslIzn7 & _
                                                    ",fir_IslIzn8 = " & fir_IslIzn8 & _
                                                    ",fir_IslIzn9 = " & fir_IslIzn9 & _
                                                    ",fir_IslIzn10 = " & fir_IslIzn10 & _
                                                    ",fir_IslIzn11 = " & fir_IslIzn11 & _
                                                    ",fir_IslIzn12 = " & fir_IslIzn12 & _
                                                    ",fir_IslIzn13 = " & fir_IslIzn13 & _
                                                    ",fir_IslIzn14 = " & fir_IslIzn14 & _
                                                    ",fir_IslIzn15 = " & fir_IslIzn15 & _
                                                    ",fir_SmmEntegrasyon = " & fir_SmmEntegrasyon & _
                                                    ",fir_Mali_Mus_firmasi = " & fir_Mali_Mus_firmasi & _
                                                    ",fir_Iso_no = '" & Replace(Trim(fir_Iso_no), "'", " ") & _
                                                    "',fir_maasBankaKod = '" & Replace(Trim(fir_maasBankaKod), "'", " ") & _
                                                    "',fir_baslangic_tarihi = " & SQLDateTime(fir_baslangic_tarihi) & _
                                                    ",fir_OTVden_muaf = " & fir_OTVden_muaf & _
                                                    ",fir_krediriskyuzde1 = " & CommaToPoint(fir_krediriskyuzde1) & _
                                                    ",fir_krediriskneolacak1 = " & fir_krediriskneolacak1 & _
                                                    ",fir_kredirisklimityuzde1 = " & CommaToPoint(fir_kredirisklimityuzde1) & _
                                                    ",fir_kredirisklimittipi1 = " & fir_kredirisklimittipi1 & _
                                                    ",fir_krediriskyuzde2 = " & CommaToPoint(fir_krediriskyuzde2) & _
                                                    ",fir_krediriskneolacak2 = " & fir_krediriskneolacak2 & _
                                                    ",fir_kredirisklimityuzde2 = " & CommaToPoint(fir_kredirisklimityuzde2) & _
                                                    ",fir_kredirisklimittipi2 = " & fir_kredirisklimittipi2 & _
                                                    ",fir_krediriskyuzde3 = " & CommaToPoint(fir_krediriskyuzde3) & _
                                                    ",fir_krediriskneolacak3 = " & fir_krediriskneolacak3 & _
                                                    ",fir_kredirisklimityuzde3 = " & CommaToPoint(fir_kredirisklimityuzde3) & _
                                                    ",fir_kredirisklimittipi3 = " & fir_kredirisklimittipi3 & _
                                                    ",fir_krediriskyuzde4 = " & CommaToPoint(fir_krediriskyuzde4) & _
                                                    ",fir_krediriskneolacak4 = " & fir_krediriskneolacak4 & _
                                                    ",fir_kredirisklimityuzde4 = " & CommaToPoint(fir_kredirisklimityuzde4) & _
                                                    ",fir_kredirisklimittipi4 = " & fir_kredirisklimittipi4 & _
                                                    ",fir_krediriskyuzde5 = " & CommaToPoint(fir_krediriskyuzde5) & _
                                                    ",fir_krediriskneolacak5 = " & fir_krediriskneolacak5 & _
                                                    ",fir_kredirisklimityuzde5 = " & CommaToPoint(fir_kredirisklimityuzde5) & _
                                                    ",fir_kredirisklimittipi5 = " & fir_kredirisklimittipi5 & _
                                                    ",fir_krediriskyuzde6 = " & CommaToPoint(fir_krediriskyuzde6) & _
                                                    ",fir_krediriskneolacak6 = " & fir_krediriskneolacak6 & _
                                                    ",fir_kredirisklimityuzde6 = " & CommaToPoint(fir_kredirisklimityuzde6) & _
                                                    ",fir_kredirisklimittipi6 = " & fir_kredirisklimittipi6 & _
                                                    ",fir_krediriskyuzde7 = " & CommaToPoint(fir_krediriskyuzde7) & _
                                                    ",fir_krediriskneolacak7 = " & fir_krediriskneolacak7 & _
                                                    ",fir_kredirisklimityuzde7 = " & CommaToPoint(fir_kredirisklimityuzde7) & _
                                                    ",fir_kredirisklimittipi7 = " & fir_kredirisklimittipi7 & _
                                                    ",fir_krediriskyuzde8 = " & CommaToPoint(fir_krediriskyuzde8) & _
                                                    ",fir_krediriskneolacak8 = " & fir_krediriskneolacak8 & _
                                                    ",fir_kredirisklimityuzde8 = " & CommaToPoint(fir_kredirisklimityuzde8) & _
                                                    ",fir_kredirisklimittipi8 = " & fir_kredirisklimittipi8 & _
                                                    ",fir_krediriskyuzde9 = " & CommaToPoint(fir_krediriskyuzde9) & _
                                                    ",fir_krediriskneolacak9 = " & fir_krediriskneolacak9 & _
                                                    ",fir_kredirisklimityuzde9 = " & CommaToPoint(fir_kredirisklimityuzde9) & _
                                                    ",fir_kredirisklimittipi9 = " & fir_kredirisklimittipi9 & _
                                                    ",fir_krediriskyuzde10 = " & CommaToPoint(fir_krediriskyuzde10) & _
                                                    ",fir_krediriskneolacak10 = " & fir_krediriskneolacak10 & _
                                                    ",fir_kredirisklimityuzde10 = " & CommaToPoint(fir_kredirisklimityuzde10) & _
                                                    ",fir_kredirisklimittipi10 = " & fir_kredirisklimittipi10 & _
                                                    ",fir_def_kasakodu = '" & Replace(Trim(fir_def_kasakodu), "'", " ") & _
                                                    "',fir_isletmetipi = " & fir_isletmetipi & _
                                                    ",fir_isletmefaliyetturu = '" & Replace(Trim(fir_isletmefaliyetturu), "'", " ") & _
                                                    "',fir_kdvucaylik = " & fir_kdvucaylik & _
                                                    ",fir_EAN_kodu = '" & Replace(Trim(fir_EAN_kodu), "'", " ") & _
                                                    "',fir_mukellefiyet = " & fir_mukellefiyet & _
                                                    ",fir_kan_kab_ed_gider_kodu = '" & Replace(Trim(fir_kan_kab_ed_gider_kodu), "'", " ") & _
                                                    "' ,bTransfer = " & bTransfer & _
                                        " WHERE fir_RECno = " & fir_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes the local rows that match fir_RECno and leaves the instance's fields unchanged.
    ''' Calling Insert_Local afterwards with the same fields recreates the row under the same
    ''' number, because a non-zero fir_RECno is kept. With fir_RECno 0, it targets rows numbered 0,
    ''' which Insert_Local itself never stores.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM FIRMALAR WHERE fir_RECno = " & fir_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row whose fir_RECno equals the field into every field, bTransfer included,
    ''' and returns True. It returns False without touching any field when the local connection is
    ''' closed or no row matches. Only the first matching row is read.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader

        Select_Local = False

        ' Unlike Select_Online, this method never opens a connection. The caller must have opened
        ' dbConnCE, otherwise the result is simply False.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            ' SELECT * also returns MID. Fields are read by column name, so column order in the
            ' table does not matter here.
            .CommandText = "SELECT * FROM FIRMALAR WHERE fir_RECno = " & fir_RECno
            dr = .ExecuteReader
            If dr.Read Then
                ' Each column passes through IfDBNull with a fallback that matches the
                ' constructor's default: 0 for numbers, an empty string for text and 1900-01-01
                ' for dates. A NULL column therefore leaves the field in the same state as a new
                ' instance.
                fir_RECno = IfDBNull(dr("fir_RECno"), 0)
                fir_RECid_DBCno = IfDBNull(dr("fir_RECid_DBCno"), 0)
                fir_RECid_RECno = IfDBNull(dr("fir_RECid_RECno"), 0)
                fir_SpecRECno = IfDBNull(dr("fir_SpecRECno"), 0)
                fir_iptal = IfDBNull(dr("fir_iptal"), 0)
                fir_fileid = IfDBNull(dr("fir_fileid"), 0)
                fir_hidden = IfDBNull(dr("fir_hidden"), 0)
                fir_kilitli = IfDBNull(dr("fir_kilitli"), 0)
                fir_degisti = IfDBNull(dr("fir_degisti"), 0)
                fir_checksum = IfDBNull(dr("fir_checksum"), 0)
                fir_create_user = IfDBNull(dr("fir_create_user"), 0)
                fir_create_date = IfDBNull(dr("fir_create_date"), New DateTime(1900, 1, 1))
                fir_lastup_user = IfDBNull(dr("fir_lastup_user"), 0)
                fir_lastup_date = IfDBNull(dr("fir_lastup_date"), New DateTime(1900, 1, 1))
                fir_special1 = IfDBNull(dr("fir_special1"), "")
                fir_special2 = IfDBNull(dr("fir_special2"), "")
                fir_special3 = IfDBNull(dr("fir_special3"), "")
                fir_sirano = IfDBNull(dr("fir_sirano"), 0)
                fir_unvan = IfDBNull(dr("fir_unvan"), "")
                fir_unvan2 = IfDBNull(dr("fir_unvan2"), "")
                fir_TCkimlik = IfDBNull(dr("fir_TCkimlik"), "")
                fir_Yazisma = IfDBNull(dr("fir_Yazisma"), "")
                fir_Bordro = IfDBNull(dr("fir_Bordro"), "")
                fir_FHesapNo = IfDBNull(dr("fir_FHesapNo"), "")
                fir_FVergiDaire = IfDBNull(dr("fir_FVergiDaire"), "")
                fir_FVergiNo = IfDBNull(dr("fir_FVergiNo"), "")
                fir_FBolgeNo = IfDBNull(dr("fir_FBolgeNo"), "")
                fir_Muhtasar = IfDBNull(dr("fir_Muhtasar"), 0)
                fir_Isci = IfDBNull(dr("fir_Isci"), 0)
                fir_BasTar = IfDBNull(dr("fir_BasTar"), New DateTime(1900, 1, 1))
                fir_Istigal = IfDBNull(dr("fir_Istigal"), "")
                fir_Defter = IfDBNull(dr("fir_Defter"), 0)
                fir_TicSicilNo = IfDBNull(dr("fir_TicSicilNo"), "")
                fir_IslIzn1 = IfDBNull(dr("fir_IslIzn1"), 0)
                fir_IslIzn2 = IfDBNull(dr("fir_IslIzn2"), 0)
                fir_IslIzn3 = IfDBNull(dr("fir_IslIzn3"), 0)
                fir_IslIzn4 = IfDBNull(dr("fir_IslIzn4"), 0)
                fir_IslIzn5 = IfDBNull(dr("fir_IslIzn5"), 0)
                fir_IslIzn6 = IfDBNull(dr("fir_IslIzn6"), 0)
                fir_IslIzn7 = IfDBNull(dr("fir_IslIzn7"), 0)
                fir_IslIzn8 = IfDBNull(dr("fir_IslIzn8"), 0)
                fir_IslIzn9 = IfDBNull(dr("fir_IslIzn9"), 0)
                fir_IslIzn10 = IfDBNull(dr("fir_IslIzn10"), 0)
                fir_IslIzn11 = IfDBNull(dr("fir_IslIzn11"), 0)
                fir_IslIzn12 = IfDBNull(dr("fir_IslIzn12"), 0)
                fir_IslIzn13 = IfDBNull(dr("fir_IslIzn13"), 0)
                fir_IslIzn14 = IfDBNull(dr("fir_IslIzn14"), 0)
                fir_IslIzn15 = IfDBNull(dr("fir_IslIzn15"), 0)
                fir_SmmEntegrasyon = IfDBNull(dr("fir_SmmEntegrasyon"), 0)
                fir_Mali_Mus_firmasi = IfDBNull(dr("fir_Mali_Mus_firmasi"), 0)
                fir_Iso_no = IfDBNull(dr("fir_Iso_no"), "")
                fir_maasBankaKod = IfDBNull(dr("fir_maasBankaKod"), "")
                fir_baslangic_tarihi = IfDBNull(dr("fir_baslangic_tarihi"), New DateTime(1900, 1, 1))
                fir_OTVden_muaf = IfDBNull(dr("fir_OTVden_muaf"), 0)
                fir_krediriskyuzde1 = IfDBNull(dr("fir_krediriskyuzde1"), 0)
                fir_krediriskneolacak1 = IfDBNull(dr("fir_krediriskneolacak1"), 0)
                fir_kredirisklimityuzde1 = IfDBNull(dr("fir_kredirisklimityuzde1"), 0)
                fir_kredirisklimittipi1 = IfDBNull(dr("fir_kredirisklimittipi1"), 0)
                fir_krediriskyuzde2 = IfDBNull(dr("fir_krediriskyuzde2"), 0)
                fir_krediriskneolacak2 = IfDBNull(dr("fir_krediriskneolacak2"), 0)
                fir_kredirisklimityuzde2 = IfDBNull(dr("fir_kredirisklimityuzde2"), 0)
                fir_kredirisklimittipi2 = IfDBNull(dr("fir_kredirisklimittipi2"), 0)
                fir_krediriskyuzde3 = IfDBNull(dr("fir_krediriskyuzde3"), 0)
                fir_krediriskneolacak3 = IfDBNull(dr("fir_krediriskneolacak3"), 0)
                fir_kredirisklimityuzde3 = IfDBNull(dr("fir_kredirisklimityuzde3"), 0)
                fir_kredirisklimittipi3 = IfDBNull(dr("fir_kredirisklimittipi3"), 0)
                fir_krediriskyuzde4 = IfDBNull(dr("fir_krediriskyuzde4"), 0)
                fir_krediriskneolacak4 = IfDBNull(dr("fir_krediriskneolacak4"), 0)
                fir_kredirisklimityuzde4 = IfDBNull(dr("fir_kredirisklimityuzde4"), 0)
                fir_kredirisklimittipi4 = IfDBNull(dr("fir_kredirisklimittipi4"), 0)
                fir_krediriskyuzde5 = IfDBNull(dr("fir_krediriskyuzde5"), 0)
                fir_krediriskneolacak5 = IfDBNull(dr("fir_krediriskneolacak5"), 0)
                fir_kredirisklimityuzde5 = IfDBNull(dr("fir_kredirisklimityuzde5"), 0)
                fir_kredirisklimittipi5 = IfDBNull(dr("fir_kredirisklimittipi5"), 0)
                fir_krediriskyuzde6 = IfDBNull(dr("fir_krediriskyuzde6"), 0)
                fir_krediriskneolacak6 = IfDBNull(dr("fir_krediriskneolacak6"), 0)
                fir_kredirisklimityuzde6 = IfDBNull(dr("fir_kredirisklimityuzde6"), 0)
                fir_kredirisklimittipi6 = IfDBNull(dr("fir_kredirisklimittipi6"), 0)
                fir_krediriskyuzde7 = IfDBNull(dr("fir_krediriskyuzde7"), 0)
                fir_krediriskneolacak7 = IfDBNull(dr("fir_krediriskneolacak7"), 0)
                fir_kredirisklimityuzde7 = IfDBNull(dr("fir_kredirisklimityuzde7"), 0)
                fir_kredirisklimittipi7 = IfDBNull(dr("fir_kredirisklimittipi7"), 0)
                fir_krediriskyuzde8 = IfDBNull(dr("fir_krediriskyuzde8"), 0)
                fir_krediriskneolacak8 = IfDBNull(dr("fir_krediriskneolacak8"), 0)
                fir_kredirisklimityuzde8 = IfDBNull(dr("fir_kredirisklimityuzde8"), 0)
                fir_kredirisklimittipi8 = IfDBNull(dr("fir_kredirisklimittipi8"), 0)
                fir_krediriskyuzde9 = IfDBNull(dr("fir_krediriskyuzde9"), 0)
                fir_krediriskneolacak9 = IfDBNull(dr("fir_krediriskneolacak9"), 0)
                fir_kredirisklimityuzde9 = IfDBNull(dr("fir_kredirisklimityuzde9"), 0)
                fir_kredirisklimittipi9 = IfDBNull(dr("fir_kredirisklimittipi9"), 0)
                fir_krediriskyuzde10 = IfDBNull(dr("fir_krediriskyuzde10"), 0)
                fir_krediriskneolacak10 = IfDBNull(dr("fir_krediriskneolacak10"), 0)
                fir_kredirisklimityuzde10 = IfDBNull(dr("fir_kredirisklimityuzde10"), 0)
                fir_kredirisklimittipi10 = IfDBNull(dr("fir_kredirisklimittipi10"), 0)
                fir_def_kasakodu = IfDBNull(dr("fir_def_kasakodu"), "")
                fir_isletmetipi = IfDBNull(dr("fir_isletmetipi"), 0)
                fir_isletmefaliyetturu = IfDBNull(dr("fir_isletmefaliyetturu"), "")
                fir_kdvucaylik = IfDBNull(dr("fir_kdvucaylik"), 0)
                fir_EAN_kodu = IfDBNull(dr("fir_EAN_kodu"), "")
                fir_mukellefiyet = IfDBNull(dr("fir_mukellefiyet"), 0)
                fir_kan_kab_ed_gider_kodu = IfDBNull(dr("fir_kan_kab_ed_gider_kodu"), "")
                ' bTransfer is read without a NULL fallback. The column is created with DEFAULT 0
                ' and every local insert supplies a value, so rows written by this class always
                ' have one. A NULL placed by other means would make this assignment throw.
                bTransfer = dr("bTransfer")
                Select_Local = True
            End If
            ' The reader and command are released whether or not a row was found. An exception
            ' earlier in the block skips this cleanup.
            dr.Close()
            dr.Dispose()
            cmd.Dispose()
        End With
    End Function
    ''' <summary>
    ''' Does the same as Select_Local, but against the server table, selecting every column except
    ''' bTransfer, which keeps its previous value. It opens the server connection through
    ''' StartDBConn when it is closed and closes it again with StopDBConn, so the caller's
    ''' connection state is restored. A failed open shows a message box and returns False with the
    ''' fields untouched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        ' bConnChanged is True when the connection was already open on entry, meaning this method
        ' must leave it open. False means the method opened it and is responsible for closing it.
        Dim bConnChanged As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bConnChanged = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnChanged = True
        End If

        With cmd
            .Connection = dbConn
            ' Columns are named explicitly rather than using *, so extra columns on the server
            ' table do not affect the reads below. Each listed name must exist on the server, or
            ' ExecuteReader fails.
            .CommandText = "SELECT fir_RECno, " & _
                                         "fir_RECid_DBCno" & _
                                         ",fir_RECid_RECno" & _
                                         ",fir_SpecRECno" & _
                                         ",fir_iptal" & _
                                         ",fir_fileid" & _
                                         ",fir_hidden" & _
                                         ",fir_kilitli" & _
                                         ", fir_degisti" & _
                                         ",fir_checksum" & _
                                         ",fir_create_user" & _
                                         ",fir_create_date" & _
                                         ",fir_lastup_user" & _
                                         ",fir_lastup_date" & _
                                         ",fir_special1" & _
                                         ", fir_special2" & _
                                         ",fir_special3" & _
                                         ",fir_sirano" & _
                                         ",fir_unvan" & _
                                         ",fir_unvan2" & _
                                         ",fir_TCkimlik" & _
                                         ",fir_Yazisma" & _
                                         ", fir_Bordro" & _
                                         ",fir_FHesapNo" & _
                                         ",fir_FVergiDaire" & _
                                         ",fir_FVergiNo" & _
                                         ",fir_FBolgeNo" & _
                                         ",fir_Muhtasar" & _
                                         ",fir_Isci" & _
                                         ", fir_BasTar" & _
                                         ",fir_Istigal" & _
                                         ",fir_Defter" & _
                                         ",fir_TicSicilNo" & _
                                         ",fir_IslIzn1" & _
                                         ",fir_IslIzn2" & _
                                         ",fir_IslIzn3" & _
                                         ", fir_IslIzn4" & _
                                         ",fir_IslIzn5" & _
                                         ",fir_IslIzn6" & _
                                         ",fir_IslIzn7" & _
                                         ",fir_IslIzn8" & _
                                         ",fir_IslIzn9" & _
                                         ",fir_IslIzn10" & _
                                         ", fir_IslIzn11" & _
                                         ",fir_IslIzn12" & _
                                         ",fir_IslIzn13" & _
                                         ",fir_IslIzn14" & _
                                         ",fir_IslIzn15" & _
                                         ",fir_SmmEntegrasyon" & _
                                         ",fir_Mali_Mus_firmasi" & _
                                         ", fir_Iso_no" & _
                                         ",fir_maasBankaKod" & _
                                         ",fir_baslangic_tarihi" & _
                                         ",fir_OTVden_muaf" & _
                                         ",fir_krediriskyuzde1" & _
                                         ",fir_krediriskneolacak1" & _
                                         ",fir_kredirisklimityuzde1" & _
                                         ", fir_kredirisklimittipi1" & _
                                         ",fir_krediriskyuzde2" & _
                                         ",fir_krediriskneolacak2" & _
                                         ",fir_kredirisklimityuzde2" & _
                                         ",fir_kredirisklimittipi2" & _
                                         ",fir_krediriskyuzde3" & _
                                         ",fir_krediriskneolacak3" & _
                                         ", fir_kredirisklimityuzde3" & _
                                         ",fir_kredirisklimittipi3" & _
                                         ",fir_krediriskyuzde4" & _
                                         ",fir_krediriskneolacak4" & _
                                         ",fir_kredirisklimityuzde4" & _
                                         ",fir_kredirisklimittipi4" & _
                                         ",fir_krediriskyuzde5" & _
                                         ", fir_krediriskneolacak5" & _
                                         ",fir_kredirisklimityuzde5" & _
                                         ",fir_kredirisklimittipi5" & _
                                         ",fir_krediriskyuzde6" & _
                                         ",fir_krediriskneolacak6" & _
                                         ",fir_kredirisklimityuzde6" & _
                                         ",fir_kredirisklimittipi6" & _
                                         ", fir_krediriskyuzde7" & _
                                         ",fir_krediriskneolacak7" & _
                                         ",fir_kredirisklimityuzde7" & _
                                         ",fir_kredirisklimittipi7" & _
                                         ",fir_krediriskyuzde8" & _
                                         ",fir_krediriskneolacak8" & _
                                         ",fir_kredirisklimityuzde8" & _
                                         ", fir_kredirisklimittipi8" & _
                                         ",fir_krediriskyuzde9" & _
                                         ",fir_krediriskneolacak9" & _
                                         ",fir_kredirisklimityuzde9" & _
                                         ",fir_kredirisklimittipi9" & _
                                         ",fir_krediriskyuzde10" & _
                                         ",fir_krediriskneolacak10" & _
                                         ", fir_kredirisklimityuzde10" & _
                                         ",fir_kredirisklimittipi10" & _
                                         ",fir_def_kasakodu" & _
                                         ",fir_isletmetipi" & _
                                         ",fir_isletmefaliyetturu" & _
                                         ",fir_kdvucaylik" & _
                                         ",fir_EAN_kodu" & _
                                         ", fir_mukellefiyet" & _
                                         ",fir_kan_kab_ed_gider_kodu" & _
                                         " FROM FIRMALAR WHERE fir_RECno = " & fir_RECno
            dr = .ExecuteReader
            If dr.Read Then
                ' The fallbacks match Select_Local, so a local row and a server row with the same
                ' stored values produce identical field values.
                fir_RECno = IfDBNull(dr("fir_RECno"), 0)
                fir_RECid_DBCno = IfDBNull(dr("fir_RECid_DBCno"), 0)
                fir_RECid_RECno = IfDBNull(dr("fir_RECid_RECno"), 0)
                fir_SpecRECno = IfDBNull(dr("fir_SpecRECno"), 0)
                fir_iptal = IfDBNull(dr("fir_iptal"), 0)
                fir_fileid = IfDBNull(dr("fir_fileid"), 0)
                fir_hidden = IfDBNull(dr("fir_hidden"), 0)
                fir_kilitli = IfDBNull(dr("fir_kilitli"), 0)
                fir_degisti = IfDBNull(dr("fir_degisti"), 0)
                fir_checksum = IfDBNull(dr("fir_checksum"), 0)
                fir_create_user = IfDBNull(dr("fir_create_user"), 0)
                fir_create_date = IfDBNull(dr("fir_create_date"), New DateTime(1900, 1, 1))
                fir_lastup_user = IfDBNull(dr("fir_lastup_user"), 0)
                fir_lastup_date = IfDBNull(dr("fir_lastup_date"), New DateTime(1900, 1, 1))
                fir_special1 = IfDBNull(dr("fir_special1"), "")
                fir_special2 = IfDBNull(dr("fir_special2"), "")
                fir_special3 = IfDBNull(dr("fir_special3"), "")
                fir_sirano = IfDBNull(dr("fir_sirano"), 0)
                fir_unvan = IfDBNull(dr("fir_unvan"), "")
                fir_unvan2 = IfDBNull(dr("fir_unvan2"), "")
                fir_TCkimlik = IfDBNull(dr("fir_TCkimlik"), "")
                fir_Yazisma = IfDBNull(dr("fir_Yazisma"), "")
                fir_Bordro = IfDBNull(dr("fir_Bordro"), "")
                fir_FHesapNo = IfDBNull(dr("fir_FHesapNo"), "")
                fir_FVergiDaire = IfDBNull(dr("fir_FVergiDaire"), "")
                fir_FVergiNo = IfDBNull(dr("fir_FVergiNo"), "")
                fir_FBolgeNo = IfDBNull(dr("fir_FBolgeNo"), "")
                fir_Muhtasar = IfDBNull(dr("fir_Muhtasar"), 0)
                fir_Isci = IfDBNull(dr("fir_Isci"), 0)
                fir_BasTar = IfDBNull(dr("fir_BasTar"), New DateTime(1900, 1, 1))
                fir_Istigal = IfDBNull(dr("fir_Istigal"), "")
                fir_Defter = IfDBNull(dr("fir_Defter"), 0)
                fir_TicSicilNo = IfDBNull(dr("fir_TicSicilNo"), "")
                fir_IslIzn1 = IfDBNull(dr("fir_IslIzn1"), 0)
                fir_IslIzn2 = IfDBNull(dr("fir_IslIzn2"), 0)
                fir_IslIzn3 = IfDBNull(dr("fir_IslIzn3"), 0)
                fir_IslIzn4 = IfDBNull(dr("fir_IslIzn4"), 0)
                fir_IslIzn5 = IfDBNull(dr("fir_IslIzn5"), 0)
                fir_IslIzn6 = IfDBNull(dr("fir_IslIzn6"), 0)
                fir_IslIzn7 = IfDBNull(dr("fir_IslIzn7"), 0)
                fir_IslIzn8 = IfDBNull(dr("fir_IslIzn8"), 0)
                fir_IslIzn9 = IfDBNull(dr("fir_IslIzn9"), 0)
                fir_IslIzn10 = IfDBNull(dr("fir_IslIzn10"), 0)
                fir_IslIzn11 = IfDBNull(dr("fir_IslIzn11"), 0)
                fir_IslIzn12 = IfDBNull(dr("fir_IslIzn12"), 0)
                fir_IslIzn13 = IfDBNull(dr("fir_IslIzn13"), 0)
                fir_IslIzn14 = IfDBNull(dr("fir_IslIzn14"), 0)
                fir_IslIzn15 = IfDBNull(dr("fir_IslIzn15"), 0)
                fir_SmmEntegrasyon = IfDBNull(dr("fir_SmmEntegrasyon"), 0)
                fir_Mali_Mus_firmasi = IfDBNull(dr("fir_Mali_Mus_firmasi"), 0)
                fir_Iso_no = IfDBNull(dr("fir_Iso_no"), "")
                fir_maasBankaKod = IfDBNull(dr("fir_maasBankaKod"), "")
                fir_baslangic_tarihi = IfDBNull(dr("fir_baslangic_tarihi"), New DateTime(1900, 1, 1))
                fir_OTVden_muaf = IfDBNull(dr("fir_OTVden_muaf"), 0)
                fir_krediriskyuzde1 = IfDBNull(dr("fir_krediriskyuzde1"), 0)
                fir_krediriskneolacak1 = IfDBNull(dr("fir_krediriskneolacak1"), 0)
                fir_kredirisklimityuzde1 = IfDBNull(dr("fir_kredirisklimityuzde1"), 0)
                fir_kredirisklimittipi1 = IfDBNull(dr("fir_kredirisklimittipi1"), 0)
                fir_krediriskyuzde2 = IfDBNull(dr("fir_krediriskyuzde2"), 0)
                fir_krediriskneolacak2 = IfDBNull(dr("fir_krediriskneolacak2"), 0)
                fir_kredirisklimityuzde2 = IfDBNull(dr("fir_kredirisklimityuzde2"), 0)
                fir_kredirisklimittipi2 = IfDBNull(dr("fir_kredirisklimittipi2"), 0)
                fir_krediriskyuzde3 = IfDBNull(dr("fir_krediriskyuzde3"), 0)
                fir_krediriskneolacak3 = IfDBNull(dr("fir_krediriskneolacak3"), 0)
                fir_kredirisklimityuzde3 = IfDBNull(dr("fir_kredirisklimityuzde3"), 0)
                fir_kredirisklimittipi3 = IfDBNull(dr("fir_kredirisklimittipi3"), 0)
                fir_krediriskyuzde4 = IfDBNull(dr("fir_krediriskyuzde4"), 0)
                fir_krediriskneolacak4 = IfDBNull(dr("fir_krediriskneolacak4"), 0)
                fir_kredirisklimityuzde4 = IfDBNull(dr("fir_kredirisklimityuzde4"), 0)
                fir_kredirisklimittipi4 = IfDBNull(dr("fir_kredirisklimittipi4"), 0)
                fir_krediriskyuzde5 = IfDBNull(dr("fir_krediriskyuzde5"), 0)
                fir_krediriskneolacak5 = IfDBNull(dr("fir_krediriskneolacak5"), 0)
                fir_kredirisklimityuzde5 = IfDBNull(dr("fir_kredirisklimityuzde5"), 0)
                fir_kredirisklimittipi5 = IfDBNull(dr("fir_kredirisklimittipi5"), 0)
                fir_krediriskyuzde6 = IfDBNull(dr("fir_krediriskyuzde6"), 0)
                fir_krediriskneolacak6 = IfDBNull(dr("fir_krediriskneolacak6"), 0)
                fir_kredirisklimityuzde6 = IfDBNull(dr("fir_kredirisklimityuzde6"), 0)
                fir_kredirisklimittipi6 = IfDBNull(dr("fir_kredirisklimittipi6"), 0)
                fir_krediriskyuzde7 = IfDBNull(dr("fir_krediriskyuzde7"), 0)
                fir_krediriskneolacak7 = IfDBNull(dr("fir_krediriskneolacak7"), 0)
                fir_kredirisklimityuzde7 = IfDBNull(dr("fir_kredirisklimityuzde7"), 0)
                fir_kredirisklimittipi7 = IfDBNull(dr("fir_kredirisklimittipi7"), 0)
                fir_krediriskyuzde8 = IfDBNull(dr("fir_krediriskyuzde8"), 0)
                fir_krediriskneolacak8 = IfDBNull(dr("fir_krediriskneolacak8"), 0)
                fir_kredirisklimityuzde8 = IfDBNull(dr("fir_kredirisklimityuzde8"), 0)
                fir_kredirisklimittipi8 = IfDBNull(dr("fir_kredirisklimittipi8"), 0)
                fir_krediriskyuzde9 = IfDBNull(dr("fir_krediriskyuzde9"), 0)
                fir_krediriskneolacak9 = IfDBNull(dr("fir_krediriskneolacak9"), 0)
                fir_kredirisklimityuzde9 = IfDBNull(dr("fir_kredirisklimityuzde9"), 0)
                fir_kredirisklimittipi9 = IfDBNull(dr("fir_kredirisklimittipi9"), 0)
                fir_krediriskyuzde10 = IfDBNull(dr("fir_krediriskyuzde10"), 0)
                fir_krediriskneolacak10 = IfDBNull(dr("fir_krediriskneolacak10"), 0)
                fir_kredirisklimityuzde10 = IfDBNull(dr("fir_kredirisklimityuzde10"), 0)
                fir_kredirisklimittipi10 = IfDBNull(dr("fir_kredirisklimittipi10"), 0)
                fir_def_kasakodu = IfDBNull(dr("fir_def_kasakodu"), "")
                fir_isletmetipi = IfDBNull(dr("fir_isletmetipi"), 0)
                fir_isletmefaliyetturu = IfDBNull(dr("fir_isletmefaliyetturu"), "")
                fir_kdvucaylik = IfDBNull(dr("fir_kdvucaylik"), 0)
                fir_EAN_kodu = IfDBNull(dr("fir_EAN_kodu"), "")
                fir_mukellefiyet = IfDBNull(dr("fir_mukellefiyet"), 0)
                fir_kan_kab_ed_gider_kodu = IfDBNull(dr("fir_kan_kab_ed_gider_kodu"), "")
                Select_Online = True
            End If
            ' Only the reader is closed here. StopDBConn runs only on the path where this method
            ' opened the connection itself.
            dr.Close()

            If Not bConnChanged Then
                StopDBConn()
            End If
        End With
    End Function
    ''' <summary>
    ''' Sends the instance to the server. fir_RECno 0 inserts a new server row and stores the
    ''' server-assigned number back in fir_RECno; any other value updates the server row with that
    ''' number. Neither branch writes to the local table, although an open local connection is
    ''' required before anything is sent. It returns True on success and False after any runtime
    ''' error.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' While On Error GoTo is active, an exception from any statement below jumps to
        ' errorHandler instead of propagating. Callers see only the Boolean result and the message
        ' box.
        On Error GoTo errorHandler
        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        Dim bNewRecord As Boolean
        Dim bConnChanged As Boolean
        Dim cmd As New SqlClient.SqlCommand

        UploadToServer = False

        ' The local check comes before the server connection is opened, so returning here leaves
        ' dbConn untouched.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Same connection pattern as Select_Online: bConnChanged True means the caller's open
        ' connection is reused and must stay open. False means StartDBConn opened it here and it
        ' is closed on both the success and error paths.
        If dbConn.State <> ConnectionState.Open Then
            bConnChanged = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnChanged = True
        End If

        cmd.Connection = dbConn

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        bNewRecord = True
        ' The branch depends only on fir_RECno: 0 means insert, and any other value means updating
        ' the server row with that number. An UPDATE that matches no server row affects nothing,
        ' and the method still returns True.
        If fir_RECno = 0 Then
            bNewRecord = True
        Else
            bNewRecord = False
        End If

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        If bNewRecord Then
            With cmd
                ' fir_RECno is left out of the column list because the statements after the insert
                ' find the new row through @@IDENTITY. The server table is therefore expected to
                ' generate fir_RECno itself. Create and last-update user are both set to
                ' glb_User_no, and both dates to the server's GETDATE(), ignoring the instance's
                ' own values. bTransfer is not sent.
                .CommandText = "INSERT INTO FIRMALAR (" & _
                                        "fir_RECid_DBCno" & _
                                        ",fir_RECid_RECno" & _
                                        ",fir_SpecRECno" & _
                                        ",fir_iptal" & _
                                        ",fir_fileid" & _
                                        ",fir_hidden" & _
                                        ",fir_kilitli" & _
                                        ", fir_degisti" & _
                                        ",fir_checksum" & _
                                        ",fir_create_user" & _
                                        ",fir_create_date" & _
                                        ",fir_lastup_user" & _
                                        ",fir_lastup_date" & _
                                        ",fir_special1" & _
                                        ", fir_special2" & _
                                        ",fir_special3" & _
                                        ",fir_sirano" & _
                                        ",fir_unvan" & _
                                        ",fir_unvan2" & _
                                        ",fir_TCkimlik" & _
                                        ",fir_Yazisma" & _
                                        ", fir_Bordro" & _
                                        ",fir_FHesapNo" & _
                                        ",fir_FVergiDaire" & _
                                        ",fir_FVergiNo" & _
                                        ",fir_FBolgeNo" & _
                                        ",fir_Muhtasar" & _
                                        ",fir_Isci" & _
                                        ", fir_BasTar" & _
                                        ",fir_Istigal" & _
                                        ",fir_Defter" & _
                                        ",fir_TicSicilNo" & _
                                        ",fir_IslIzn1" & _
                                        ",fir_IslIzn2" & _
                                        ",fir_IslIzn3" & _
                                        ", fir_IslIzn4" & _
                                        ",fir_IslIzn5" & _
                                        ",fir_IslIzn6" & _
                                        ",fir_IslIzn7" & _
                                        ",fir_IslIzn8" & _
                                        ",fir_IslIzn9" & _
                                        ",fir_IslIzn10" & _
                                        ", fir_IslIzn11" & _
                                        ",fir_IslIzn12" & _
                                        ",fir_IslIzn13" & _
                                        ",fir_IslIzn14" & _
                                        ",fir_IslIzn15" & _
                                        ",fir_SmmEntegrasyon" & _
                                        ",fir_Mali_Mus_firmasi" & _
                                        ", fir_Iso_no" & _
                                        ",fir_maasBankaKod" & _
                                        ",fir_baslangic_tarihi" & _
                                        ",fir_OTVden_muaf" & _
                                        ",fir_krediriskyuzde1" & _
                                        ",fir_krediriskneolacak1" & _
                                        ",fir_kredirisklimityuzde1" & _
                                        ", fir_kredirisklimittipi1" & _
                                        ",fir_krediriskyuzde2" & _
                                        ",fir_krediriskneolacak2" & _
                                        ",fir_kredirisklimityuzde2" & _
                                        ",fir_kredirisklimittipi2" & _
                                        ",fir_krediriskyuzde3" & _
                                        ",fir_krediriskneolacak3" & _
                                        ", fir_kredirisklimityuzde3" & _
                                        ",fir_kredirisklimittipi3" & _
                                        ",fir_krediriskyuzde4" & _
                                        ",fir_krediriskneolacak4" & _
                                        ",fir_kredirisklimityuzde4" & _
                                        ",fir_kredirisklimittipi4" & _
                                        ",fir_krediriskyuzde5" & _
                                        ", fir_krediriskneolacak5" & _
                                        ",fir_kredirisklimityuzde5" & _
                                        ",fir_kredirisklimittipi5" & _
                                        ",fir_krediriskyuzde6" & _
                                        ",fir_krediriskneolacak6" & _
                                        ",fir_kredirisklimityuzde6" & _
                                        ",fir_kredirisklimittipi6" & _
                                        ", fir_krediriskyuzde7" & _
                                        ",fir_krediriskneolacak7" & _
                                        ",fir_kredirisklimityuzde7" & _
                                        ",fir_kredirisklimittipi7" & _
                                        ",fir_krediriskyuzde8" & _
                                        ",fir_krediriskneolacak8" & _
                                        ",fir_kredirisklimityuzde8" & _
                                        ", fir_kredirisklimittipi8" & _
                                        ",fir_krediriskyuzde9" & _
                                        ",fir_krediriskneolacak9" & _
                                        ",fir_kredirisklimityuzde9" & _
                                        ",fir_kredirisklimittipi9" & _
                                        ",fir_krediriskyuzde10" & _
                                        ",fir_krediriskneolacak10" & _
                                        ", fir_kredirisklimityuzde10" & _
                                        ",fir_kredirisklimittipi10" & _
                                        ",fir_def_kasakodu" & _
                                        ",fir_isletmetipi" & _
                                        ",fir_isletmefaliyetturu" & _
                                        ",fir_kdvucaylik" & _
                                        ",fir_EAN_kodu" & _
                                        ", fir_mukellefiyet" & _
                                        ",fir_kan_kab_ed_gider_kodu" & _
                                    ") VALUES (" & _
                                          fir_RECid_DBCno & _
                                          "," & fir_RECid_RECno & _
                                          "," & fir_SpecRECno & _
                                          "," & fir_iptal & _
                                          "," & fir_fileid & _
                                          "," & fir_hidden & _
                                          "," & fir_kilitli & _
                                          "," & fir_degisti & _
                                          "," & fir_checksum & _
                                          "," & glb_User_no & _
                                          ", GETDATE()" & _
                                          "," & glb_User_no & _
                                          ",GETDATE(),'" & Replace(Trim(fir_special1), "'", " ") & _
                                          "','" & Replace(Trim(fir_special2), "'", " ") & _
                                          "','" & Replace(Trim(fir_special3), "'", " ") & _
                                          "'," & fir_sirano & _
                                          ",'" & Replace(Trim(fir_unvan), "'", " ") & _
                                          "','" & Replace(Trim(fir_unvan2), "'", " ") & _
                                          "','" & Replace(Trim(fir_TCkimlik), "'", " ") & _
                                          "', '" & Replace(Trim(fir_Yazisma), "'", " ") & _
                                          "','" & Replace(Trim(fir_Bordro), "'", " ") & _
                                          "','" & Replace(Trim(fir_FHesapNo), "'", " ") & _
                                          "','" & Replace(Trim(fir_FVergiDaire), "'", " ") & _
                                          "','" & Replace(Trim(fir_FVergiNo), "'", " ") & _
                                          "','" & Replace(Trim(fir_FBolgeNo), "'", " ") & _
                                          "'," & fir_Muhtasar & _
                                          "," & fir_Isci & _
                                          "," & SQLDateTime(fir_BasTar) & _
                                          ",'" & Replace(Trim(fir_Istigal), "'", " ") & _
                                          "', " & fir_Defter & _
                                          ",'" & Replace(Trim(fir_TicSicilNo), "'", " ") & _
                                          "'," & fir_IslIzn1 & _
                                          "," & fir_IslIzn2 & _
                                          "," & fir_IslIzn3 & _
                                          "," & fir_IslIzn4 & _
                                          "," & fir_IslIzn5 & _
                                          "," & fir_IslIzn6 & _
                                          "," & fir_IslIzn7 & _
                                          "," & fir_IslIzn8 & _
                                          ", " & fir_IslIzn9 & _
                                          "," & fir_IslIzn10 & _
                                          "," & fir_IslIzn11 & _
                                          "," & fir_IslIzn12 & _
                                          "," & fir_IslIzn13 & _
                                          "," & fir_IslIzn14 & _
                                          "," & fir_IslIzn15 & _
                                          "," & fir_SmmEntegrasyon & _
                                          "," & fir_Mali_Mus_firmasi & _
                                          ",'" & Replace(Trim(fir_Iso_no), "'", " ") & _
                                          "', '" & Replace(Trim(fir_maasBankaKod), "'", " ") & _
                                          "'," & SQLDateTime(fir_baslangic_tarihi) & _
                                          "," & fir_OTVden_muaf & _
                                          "," & CommaToPoint(fir_krediriskyuzde1) & _
                                          "," & fir_krediriskneolacak1 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde1) & _
                                          "," & fir_kredirisklimittipi1 & _
                                          "," & CommaToPoint(fir_krediriskyuzde2) & _
                                          "," & fir_krediriskneolacak2 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde2) & _
                                          ", " & fir_kredirisklimittipi2 & _
                                          "," & CommaToPoint(fir_krediriskyuzde3) & _
                                          "," & fir_krediriskneolacak3 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde3) & _
                                          "," & fir_kredirisklimittipi3 & _
                                          "," & CommaToPoint(fir_krediriskyuzde4) & _
                                          "," & fir_krediriskneolacak4 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde4) & _
                                          "," & fir_kredirisklimittipi4 & _
                                          "," & CommaToPoint(fir_krediriskyuzde5) & _
                                          ", " & fir_krediriskneolacak5 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde5) & _
                                          "," & fir_kredirisklimittipi5 & _
                                          "," & CommaToPoint(fir_krediriskyuzde6) & _
                                          "," & fir_krediriskneolacak6 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde6) & _
                                          "," & fir_kredirisklimittipi6 & _
                                          "," & CommaToPoint(fir_krediriskyuzde7) & _
                                          "," & fir_krediriskneolacak7 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde7) & _
                                          ", " & fir_kredirisklimittipi7 & _
                                          "," & CommaToPoint(fir_krediriskyuzde8) & _
                                          "," & fir_krediriskneolacak8 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde8) & _
                                          "," & fir_kredirisklimittipi8 & _
                                          "," & CommaToPoint(fir_krediriskyuzde9) & _
                                          "," & fir_krediriskneolacak9 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde9) & _
                                          "," & fir_kredirisklimittipi9 & _
                                          "," & CommaToPoint(fir_krediriskyuzde10) & _
                                          ", " & fir_krediriskneolacak10 & _
                                          "," & CommaToPoint(fir_kredirisklimityuzde10) & _
                                          "," & fir_kredirisklimittipi10 & _
                                          ",'" & Replace(Trim(fir_def_kasakodu), "'", " ") & _
                                          "'," & fir_isletmetipi & _
                                          ",'" & Replace(Trim(fir_isletmefaliyetturu), "'", " ") & _
                                          "'," & fir_kdvucaylik & _
                                          ",'" & Replace(Trim(fir_EAN_kodu), "'", " ") & _
                                          "',"
                ' The statement is finished by appending to CommandText. The text built above ends
                ' with a comma, so fir_mukellefiyet becomes the next value, and the closing quote
                ' and parenthesis end the VALUES list. Both parts together must keep the number of
                ' values equal to the number of columns.
                .CommandText += fir_mukellefiyet & _
                                          ",'" & Replace(Trim(fir_kan_kab_ed_gider_kodu), "'", " ") & _
                                          "'  )"
                .ExecuteNonQuery()

                ' Sets the new server row's fir_RECid_RECno to its own fir_RECno, locating the row
                ' through the identity value the INSERT just produced. The instance's
                ' fir_RECid_RECno field is not changed by this and keeps whatever was sent.
                .CommandText = "UPDATE FIRMALAR SET fir_RECid_RECno=fir_RECno WHERE fir_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                ' Bu commandText satiri ile insert edilen kaydın ID'si elde edilir 
                .CommandText = "select @@IDENTITY as RECid"
                ' @@IDENTITY is read after the UPDATE. An UPDATE generates no identity value of
                ' its own, so this still returns the number from the INSERT. It comes back as a
                ' numeric value and is converted to Long on assignment. Example: if the server
                ' assigned 42, fir_RECno becomes 42, and a second UploadToServer call on this
                ' instance takes the update branch.
                Dim dr As SqlClient.SqlDataReader
                dr = .ExecuteReader
                If dr.Read Then
                    fir_RECno = dr("RECid")
                End If
                dr.Close()
            End With
        Else
            '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
            With cmd
                ' Rewrites every data column of the server row numbered fir_RECno, including
                ' fir_RECid_RECno taken from the field. The last-update user is set to glb_User_no
                ' and its date to GETDATE(), while the stored create user and date are left alone.
                ' bTransfer is not sent, matching the insert branch.
                .CommandText = "UPDATE FIRMALAR SET " & _
                                                    "fir_RECid_DBCno = " & fir_RECid_DBCno & _
                                                    ",fir_RECid_RECno = " & fir_RECid_RECno & _
                                                    ",fir_SpecRECno = " & fir_SpecRECno & _
                                                    ",fir_iptal = " & fir_iptal & _
                                                    ",fir_fileid = " & fir_fileid & _
                                                    ",fir_hidden = " & fir_hidden & _
                                                    ",fir_kilitli = " & fir_kilitli & _
                                                    ",fir_degisti = " & fir_degisti & _
                                                    ",fir_checksum = " & fir_checksum & _
                                                    ",fir_lastup_user = " & glb_User_no & _
                                                    ",fir_lastup_date = GETDATE()" & _
                                                    ",fir_special1 = '" & Replace(Trim(fir_special1), "'", " ") & _
                                                    "',fir_special2 = '" & Replace(Trim(fir_special2), "'", " ") & _
                                                    "',fir_special3 = '" & Replace(Trim(fir_special3), "'", " ") & _
                                                    "',fir_sirano = " & fir_sirano & _
                                                    ",fir_unvan = '" & Replace(Trim(fir_unvan), "'", " ") & _
                                                    "',fir_unvan2 = '" & Replace(Trim(fir_unvan2), "'", " ") & _
                                                    "',fir_TCkimlik = '" & Replace(Trim(fir_TCkimlik), "'", " ") & _
                                                    "',fir_Yazisma = '" & Replace(Trim(fir_Yazisma), "'", " ") & _
                                                    "',fir_Bordro = '" & Replace(Trim(fir_Bordro), "'", " ") & _
                                                    "',fir_FHesapNo = '" & Replace(Trim(fir_FHesapNo), "'", " ") & _
                                                    "',fir_FVergiDaire = '" & Replace(Trim(fir_FVergiDaire), "'", " ") & _
                                                    "',fir_FVergiNo = '" & Replace(Trim(fir_FVergiNo), "'", " ") & _
                                                    "',fir_FBolgeNo = '" & Replace(Trim(fir_FBolgeNo), "'", " ") & _
                                                    "',fir_Muhtasar = " & fir_Muhtasar & _
                                                    ",fir_Isci = " & fir_Isci & _
                                                    ",fir_BasTar = " & SQLDateTime(fir_BasTar) & _
                                                    ",fir_Istigal = '" & Replace(Trim(fir_Istigal), "'", " ") & _
                                                    "',fir_Defter = " & fir_Defter & _
                                                    ",fir_TicSicilNo = '" & Replace(Trim(fir_TicSicilNo), "'", " ") & _
                                                    "',fir_IslIzn1 = " & fir_IslIzn1 & _
                                                    ",fir_IslIzn2 = " & fir_IslIzn2 & _
                                                    ",fir_IslIzn3 = " & fir_IslIzn3 & _
                                                    ",fir_IslIzn4 = " & fir_IslIzn4 & _
                                                    ",fir_IslIzn5 = " & fir_IslIzn5 & _
                                                    ",fir_IslIzn6 = " & fir_IslIzn6 & _
                                                    ",fir_IslIzn7 = " & fir_IslIzn7 & _
                                                    ",fir_IslIzn8 = " & fir_IslIzn8 & _
                                                    ",fir_IslIzn9 = " & fir_IslIzn9 & _
                                                    ",fir_IslIzn10 = " & fir_IslIzn10 & _
                                                    ",fir_IslIzn11 = " & fir_IslIzn11 & _
                                                    ",fir_IslIzn12 = " & fir_IslIzn12 & _
                                                    ",fir_IslIzn13 = " & fir_IslIzn13 & _
                                                    ",fir_IslIzn14 = " & fir_IslIzn14 & _
                                                    ",fir_IslIzn15 = " & fir_IslIzn15 & _
                                                    ",fir_SmmEntegrasyon = " & fir_SmmEntegrasyon & _
                                                    ",fir_Mali_Mus_firmasi = " & fir_Mali_Mus_firmasi & _
                                                    ",fir_Iso_no = '" & Replace(Trim(fir_Iso_no), "'", " ") & _
                                                    "',fir_maasBankaKod = '" & Replace(Trim(fir_maasBankaKod), "'", " ") & _
                                                    "',fir_baslangic_tarihi = " & SQLDateTime(fir_baslangic_tarihi) & _
                                                    ",fir_OTVden_muaf = " & fir_OTVden_muaf & _
                                                    ",fir_krediriskyuzde1 = " & CommaToPoint(fir_krediriskyuzde1) & _
                                                    ",fir_krediriskneolacak1 = " & fir_krediriskneolacak1 & _
                                                    ",fir_kredirisklimityuzde1 = " & CommaToPoint(fir_kredirisklimityuzde1) & _
                                                    ",fir_kredirisklimittipi1 = " & fir_kredirisklimittipi1 & _
                                                    ",fir_krediriskyuzde2 = " & CommaToPoint(fir_krediriskyuzde2) & _
                                                    ",fir_krediriskneolacak2 = " & fir_krediriskneolacak2 & _
                                                    ",fir_kredirisklimityuzde2 = " & CommaToPoint(fir_kredirisklimityuzde2) & _
                                                    ",fir_kredirisklimittipi2 = " & fir_kredirisklimittipi2 & _
                                                    ",fir_krediriskyuzde3 = " & CommaToPoint(fir_krediriskyuzde3) & _
                                                    ",fir_krediriskneolacak3 = " & fir_krediriskneolacak3 & _
                                                    ",fir_kredirisklimityuzde3 = " & CommaToPoint(fir_kredirisklimityuzde3) & _
                                                    ",fir_kredirisklimittipi3 = " & fir_kredirisklimittipi3 & _
                                                    ",fir_krediriskyuzde4 = " & CommaToPoint(fir_krediriskyuzde4) & _
                                                    ",fir_krediriskneolacak4 = " & fir_krediriskneolacak4 & _
                                                    ",fir_kredirisklimityuzde4 = " & CommaToPoint(fir_kredirisklimityuzde4) & _
                                                    ",fir_kredirisklimittipi4 = " & fir_kredirisklimittipi4 & _
                                                    ",fir_krediriskyuzde5 = " & CommaToPoint(fir_krediriskyuzde5) & _
                                                    ",fir_krediriskneolacak5 = " & fir_krediriskneolacak5 & _
                                                    ",fir_kredirisklimityuzde5 = " & CommaToPoint(fir_kredirisklimityuzde5) & _
                                                    ",fir_kredirisklimittipi5 = " & fir_kredirisklimittipi5 & _
                                                    ",fir_krediriskyuzde6 = " & CommaToPoint(fir_krediriskyuzde6) & _
                                                    ",fir_krediriskneolacak6 = " & fir_krediriskneolacak6 & _
                                                    ",fir_kredirisklimityuzde6 = " & CommaToPoint(fir_kredirisklimityuzde6) & _
                                                    ",fir_kredirisklimittipi6 = " & fir_kredirisklimittipi6 & _
                                                    ",fir_krediriskyuzde7 = " & CommaToPoint(fir_krediriskyuzde7) & _
                                                    ",fir_krediriskneolacak7 = " & fir_krediriskneolacak7 & _
                                                    ",fir_kredirisklimityuzde7 = " & CommaToPoint(fir_kredirisklimityuzde7) & _
                                                    ",fir_kredirisklimittipi7 = " & fir_kredirisklimittipi7 & _
                                                    ",fir_krediriskyuzde8 = " & CommaToPoint(fir_krediriskyuzde8) & _
                                                    ",fir_krediriskneolacak8 = " & fir_krediriskneolacak8 & _
                                                    ",fir_kredirisklimityuzde8 = " & CommaToPoint(fir_kredirisklimityuzde8) & _
                                                    ",fir_kredirisklimittipi8 = " & fir_kredirisklimittipi8 & _
                                                    ",fir_krediriskyuzde9 = " & CommaToPoint(fir_krediriskyuzde9) & _
                                                    ",fir_krediriskneolacak9 = " & fir_krediriskneolacak9 & _
                                                    ",fir_kredirisklimityuzde9 = " & CommaToPoint(fir_kredirisklimityuzde9) & _
                                                    ",fir_kredirisklimittipi9 = " & fir_kredirisklimittipi9 & _
                                                    ",fir_krediriskyuzde10 = " & CommaToPoint(fir_krediriskyuzde10) & _
                                                    ",fir_krediriskneolacak10 = " & fir_krediriskneolacak10 & _
                                                    ",fir_kredirisklimityuzde10 = " & CommaToPoint(fir_kredirisklimityuzde10) & _
                                                    ",fir_kredirisklimittipi10 = " & fir_kredirisklimittipi10 & _
                                                    ",fir_def_kasakodu = '" & Replace(Trim(fir_def_kasakodu), "'", " ") & _
                                                    "',fir_isletmetipi = " & fir_isletmetipi & _
                                                    ",fir_isletmefaliyetturu = '" & Replace(Trim(fir_isletmefaliyetturu), "'", " ") & _
                                                    "',fir_kdvucaylik = " & fir_kdvucaylik & _
                                                    ",fir_EAN_kodu = '" & Replace(Trim(fir_EAN_kodu), "'", " ") & _
                                                    "',fir_mukellefiyet = " & fir_mukellefiyet & _
                                                    ",fir_kan_kab_ed_gider_kodu = '" & Replace(Trim(fir_kan_kab_ed_gider_kodu), "'", " ") & _
                                        "' WHERE fir_RECno = " & fir_RECno
                .ExecuteNonQuery()
            End With
        End If

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        If Not bConnChanged Then
            ' Closes the server connection only when this method opened it, so a connection the
            ' caller had open stays open after a successful upload.
            StopDBConn()
        End If
        UploadToServer = True
        ' Exit Function keeps the success path out of errorHandler. Falling through would reset
        ' the result to False and show a message with Err.Number 0.
        Exit Function
errorHandler:
        ' The result is set to False before cleanup. A server connection opened by this call is
        ' then closed, so repeated failing uploads do not leave connections behind. The message
        ' uses Err.Number and Err.Description from the statement that failed.
        UploadToServer = False
        If Not bConnChanged Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies server rows into the local table. With bOnlyModified False, it deletes every local
    ''' row and reloads all server rows that match sFilter. With True, it keeps local rows and
    ''' fetches only server rows whose fir_lastup_date is at or after the newest local one, updating
    ''' rows that exist and inserting the rest. The instance's fields act as the row buffer, so
    ''' afterwards they hold the last row processed.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim cmdLocalID As New SqlServerCe.SqlCeCommand
        Dim drLocalId As SqlServerCe.SqlCeDataReader
        Dim bNewRecord As Boolean
        Dim bConnChanged As Boolean
        ' sDownFilter starts as a copy of sFilter and may gain a date condition. sFilter itself is
        ' never changed, so one instance can run repeated downloads with the same base filter.
        Dim sDownFilter As String = sFilter

        Download_All_FromServer = False

        ' The server connection is checked first. A failed connect therefore returns False before
        ' the local table is touched, leaving local data in place.
        If dbConn.State <> ConnectionState.Open Then
            bConnChanged = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnChanged = True
        End If

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        'Yerel database ten tüm kayitlar silinir
        If Not bOnlyModified Then
            ' The full delete ignores sFilter. A filtered full download therefore leaves the local
            ' table holding only the server rows that pass the filter.
            With cmdLocalID
                .Connection = dbConnCE
                .CommandText = "DELETE FROM FIRMALAR"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Sadece değişen kayıtlar alınacaksa en son kayıt tarihi (lastdate) bulunur
            cmdLocal.Connection = dbConnCE
            ' The newest date is taken only over local rows that match sFilter, so each filtered
            ' subset tracks its own latest date. Example: if the newest matching local row was
            ' updated at 10:00, the server queries get AND fir_lastup_date>= that time. An empty
            ' subset yields NULL and no date condition, so every matching server row is fetched.
            cmdLocal.CommandText = "SELECT MAX(fir_lastup_date) as MAX_EditDate FROM FIRMALAR WHERE 1=1 " & sFilter
            drLocal = cmdLocal.ExecuteReader
            If drLocal.Read Then
                If Not IsDBNull(drLocal("MAX_EditDate")) Then
                    ' Using >= rather than > fetches rows stamped exactly at the latest date
                    ' again. Those rows already exist locally and take the Update_Local path
                    ' below, so nothing is duplicated, and rows sharing that timestamp that were
                    ' not yet stored are not skipped.
                    sDownFilter += " AND fir_lastup_date>=" & SQLDateTime(drLocal("MAX_EditDate")) & " "
                End If
            End If
            drLocal.Close()
            drLocal.Dispose()
            cmdLocal.Dispose()

        End If

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        cmd.Connection = dbConn

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM FIRMALAR WHERE 1=1 " & sDownFilter
        ' The count uses the same filter as the row query, so glb_ProsesMaxRecord matches the rows
        ' the loop will visit unless server data changes in between. Both progress counters are
        ' reset before reading, so a progress display starts at zero even if the count returns no
        ' row.
        dr = cmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
        End If
        dr.Close()

        ' Selects the same explicit column list as Select_Online. bTransfer is not among them, so
        ' every row saved below carries whatever value the instance's bTransfer field already
        ' holds.
        cmd.CommandText = "SELECT fir_RECno, " & _
                                         "fir_RECid_DBCno" & _
                                         ",fir_RECid_RECno" & _
                                         ",fir_SpecRECno" & _
                                         ",fir_iptal" & _
                                         ",fir_fileid" & _
                                         ",fir_hidden" & _
                                         ",fir_kilitli" & _
                                         ", fir_degisti" & _
                                         ",fir_checksum" & _
                                         ",fir_create_user" & _
                                         ",fir_create_date" & _
                                         ",fir_lastup_user" & _
                                         ",fir_lastup_date" & _
                                         ",fir_special1" & _
                                         ", fir_special2" & _
                                         ",fir_special3" & _
                                         ",fir_sirano" & _
                                         ",fir_unvan" & _
                                         ",fir_unvan2" & _
                                         ",fir_TCkimlik" & _
                                         ",fir_Yazisma" & _
                                         ", fir_Bordro" & _
                                         ",fir_FHesapNo" & _
                                         ",fir_FVergiDaire" & _
                                         ",fir_FVergiNo" & _
                                         ",fir_FBolgeNo" & _
                                         ",fir_Muhtasar" & _
                                         ",fir_Isci" & _
                                         ", fir_BasTar" & _
                                         ",fir_Istigal" & _
                                         ",fir_Defter" & _
                                         ",fir_TicSicilNo" & _
                                         ",fir_IslIzn1" & _
                                         ",fir_IslIzn2" & _
                                         ",fir_IslIzn3" & _
                                         ", fir_IslIzn4" & _
                                         ",fir_IslIzn5" & _
                                         ",fir_IslIzn6" & _
                                         ",fir_IslIzn7" & _
                                         ",fir_IslIzn8" & _
                                         ",fir_IslIzn9" & _
                                         ",fir_IslIzn10" & _
                                         ", fir_IslIzn11" & _
                                         ",fir_IslIzn12" & _
                                         ",fir_IslIzn13" & _
                                         ",fir_IslIzn14" & _
                                         ",fir_IslIzn15" & _
                                         ",fir_SmmEntegrasyon" & _
                                         ",fir_Mali_Mus_firmasi" & _
                                         ", fir_Iso_no" & _
                                         ",fir_maasBankaKod" & _
                                         ",fir_baslangic_tarihi" & _
                                         ",fir_OTVden_muaf" & _
                                         ",fir_krediriskyuzde1" & _
                                         ",fir_krediriskneolacak1" & _
                                         ",fir_kredirisklimityuzde1" & _
                                         ", fir_kredirisklimittipi1" & _
                                         ",fir_krediriskyuzde2" & _
                                         ",fir_krediriskneolacak2" & _
                                         ",fir_kredirisklimityuzde2" & _
                                         ",fir_kredirisklimittipi2" & _
                                         ",fir_krediriskyuzde3" & _
                                         ",fir_krediriskneolacak3" & _
                                         ", fir_kredirisklimityuzde3" & _
                                         ",fir_kredirisklimittipi3" & _
                                         ",fir_krediriskyuzde4" & _
                                         ",fir_krediriskneolacak4" & _
                                         ",fir_kredirisklimityuzde4" & _
                                         ",fir_kredirisklimittipi4" & _
                                         ",fir_krediriskyuzde5" & _
                                         ", fir_krediriskneolacak5" & _
                                         ",fir_kredirisklimityuzde5" & _
                                         ",fir_kredirisklimittipi5" & _
                                         ",fir_krediriskyuzde6" & _
                                         ",fir_krediriskneolacak6" & _
                                         ",fir_kredirisklimityuzde6" & _
                                         ",fir_kredirisklimittipi6" & _
                                         ", fir_krediriskyuzde7" & _
                                         ",fir_krediriskneolacak7" & _
                                         ",fir_kredirisklimityuzde7" & _
                                         ",fir_kredirisklimittipi7" & _
                                         ",fir_krediriskyuzde8" & _
                                         ",fir_krediriskneolacak8" & _
                                         ",fir_kredirisklimityuzde8" & _
                                         ", fir_kredirisklimittipi8" & _
                                         ",fir_krediriskyuzde9" & _
                                         ",fir_krediriskneolacak9" & _
                                         ",fir_kredirisklimityuzde9" & _
                                         ",fir_kredirisklimittipi9" & _
                                         ",fir_krediriskyuzde10" & _
                                         ",fir_krediriskneolacak10" & _
                                         ", fir_kredirisklimityuzde10" & _
                                         ",fir_kredirisklimittipi10" & _
                                         ",fir_def_kasakodu" & _
                                         ",fir_isletmetipi" & _
                                         ",fir_isletmefaliyetturu" & _
                                         ",fir_kdvucaylik" & _
                                         ",fir_EAN_kodu" & _
                                         ", fir_mukellefiyet" & _
                                         ",fir_kan_kab_ed_gider_kodu" & _
                                         " FROM FIRMALAR " & _
                                         " WHERE 1=1 " & sDownFilter
        ' Ordering by fir_lastup_date, then fir_RECno, stores the oldest changes first. If a run
        ' is cancelled part-way, the next incremental run starts from the newest date actually
        ' stored and picks up the remaining rows.
        cmd.CommandText += "  ORDER BY fir_lastup_date,fir_RECno "
        ' This server reader stays open for the whole loop. Every per-row lookup and write goes
        ' through the local connection, so the server connection carries only this reader.
        dr = cmd.ExecuteReader
        Do While dr.Read
            '***************************
            glb_ProsesActiveRecord += 1
            ' Each row overwrites all data fields of the instance, using the same NULL fallbacks
            ' as Select_Online. The save step below then writes those fields to the local table.
            fir_RECno = IfDBNull(dr("fir_RECno"), 0)
            fir_RECid_DBCno = IfDBNull(dr("fir_RECid_DBCno"), 0)
            fir_RECid_RECno = IfDBNull(dr("fir_RECid_RECno"), 0)
            fir_SpecRECno = IfDBNull(dr("fir_SpecRECno"), 0)
            fir_iptal = IfDBNull(dr("fir_iptal"), 0)
            fir_fileid = IfDBNull(dr("fir_fileid"), 0)
            fir_hidden = IfDBNull(dr("fir_hidden"), 0)
            fir_kilitli = IfDBNull(dr("fir_kilitli"), 0)
            fir_degisti = IfDBNull(dr("fir_degisti"), 0)
            fir_checksum = IfDBNull(dr("fir_checksum"), 0)
            fir_create_user = IfDBNull(dr("fir_create_user"), 0)
            fir_create_date = IfDBNull(dr("fir_create_date"), New DateTime(1900, 1, 1))
            fir_lastup_user = IfDBNull(dr("fir_lastup_user"), 0)
            fir_lastup_date = IfDBNull(dr("fir_lastup_date"), New DateTime(1900, 1, 1))
            fir_special1 = IfDBNull(dr("fir_special1"), "")
            fir_special2 = IfDBNull(dr("fir_special2"), "")
            fir_special3 = IfDBNull(dr("fir_special3"), "")
            fir_sirano = IfDBNull(dr("fir_sirano"), 0)
            fir_unvan = IfDBNull(dr("fir_unvan"), "")
            fir_unvan2 = IfDBNull(dr("fir_unvan2"), "")
            fir_TCkimlik = IfDBNull(dr("fir_TCkimlik"), "")
            fir_Yazisma = IfDBNull(dr("fir_Yazisma"), "")
            fir_Bordro = IfDBNull(dr("fir_Bordro"), "")
            fir_FHesapNo = IfDBNull(dr("fir_FHesapNo"), "")
            fir_FVergiDaire = IfDBNull(dr("fir_FVergiDaire"), "")
            fir_FVergiNo = IfDBNull(dr("fir_FVergiNo"), "")
            fir_FBolgeNo = IfDBNull(dr("fir_FBolgeNo"), "")
            fir_Muhtasar = IfDBNull(dr("fir_Muhtasar"), 0)
            fir_Isci = IfDBNull(dr("fir_Isci"), 0)
            fir_BasTar = IfDBNull(dr("fir_BasTar"), New DateTime(1900, 1, 1))
            fir_Istigal = IfDBNull(dr("fir_Istigal"), "")
            fir_Defter = IfDBNull(dr("fir_Defter"), 0)
            fir_TicSicilNo = IfDBNull(dr("fir_TicSicilNo"), "")
            fir_IslIzn1 = IfDBNull(dr("fir_IslIzn1"), 0)
            fir_IslIzn2 = IfDBNull(dr("fir_IslIzn2"), 0)
            fir_IslIzn3 = IfDBNull(dr("fir_IslIzn3"), 0)
            fir_IslIzn4 = IfDBNull(dr("fir_IslIzn4"), 0)
            fir_IslIzn5 = IfDBNull(dr("fir_IslIzn5"), 0)
            fir_IslIzn6 = IfDBNull(dr("fir_IslIzn6"), 0)
            fir_IslIzn7 = IfDBNull(dr("fir_IslIzn7"), 0)
            fir_IslIzn8 = IfDBNull(dr("fir_IslIzn8"), 0)
            fir_IslIzn9 = IfDBNull(dr("fir_IslIzn9"), 0)
            fir_IslIzn10 = IfDBNull(dr("fir_IslIzn10"), 0)
            fir_IslIzn11 = IfDBNull(dr("fir_IslIzn11"), 0)
            fir_IslIzn12 = IfDBNull(dr("fir_IslIzn12"), 0)
            fir_IslIzn13 = IfDBNull(dr("fir_IslIzn13"), 0)
            fir_IslIzn14 = IfDBNull(dr("fir_IslIzn14"), 0)
            fir_IslIzn15 = IfDBNull(dr("fir_IslIzn15"), 0)
            fir_SmmEntegrasyon = IfDBNull(dr("fir_SmmEntegrasyon"), 0)
            fir_Mali_Mus_firmasi = IfDBNull(dr("fir_Mali_Mus_firmasi"), 0)
            fir_Iso_no = IfDBNull(dr("fir_Iso_no"), "")
            fir_maasBankaKod = IfDBNull(dr("fir_maasBankaKod"), "")
            fir_baslangic_tarihi = IfDBNull(dr("fir_baslangic_tarihi"), New DateTime(1900, 1, 1))
            fir_OTVden_muaf = IfDBNull(dr("fir_OTVden_muaf"), 0)
            fir_krediriskyuzde1 = IfDBNull(dr("fir_krediriskyuzde1"), 0)
            fir_krediriskneolacak1 = IfDBNull(dr("fir_krediriskneolacak1"), 0)
            fir_kredirisklimityuzde1 = IfDBNull(dr("fir_kredirisklimityuzde1"), 0)
            fir_kredirisklimittipi1 = IfDBNull(dr("fir_kredirisklimittipi1"), 0)
            fir_krediriskyuzde2 = IfDBNull(dr("fir_krediriskyuzde2"), 0)
            fir_krediriskneolacak2 = IfDBNull(dr("fir_krediriskneolacak2"), 0)
            fir_kredirisklimityuzde2 = IfDBNull(dr("fir_kredirisklimityuzde2"), 0)
            fir_kredirisklimittipi2 = IfDBNull(dr("fir_kredirisklimittipi2"), 0)
            fir_krediriskyuzde3 = IfDBNull(dr("fir_krediriskyuzde3"), 0)
            fir_krediriskneolacak3 = IfDBNull(dr("fir_krediriskneolacak3"), 0)
            fir_kredirisklimityuzde3 = IfDBNull(dr("fir_kredirisklimityuzde3"), 0)
            fir_kredirisklimittipi3 = IfDBNull(dr("fir_kredirisklimittipi3"), 0)
            fir_krediriskyuzde4 = IfDBNull(dr("fir_krediriskyuzde4"), 0)
            fir_krediriskneolacak4 = IfDBNull(dr("fir_krediriskneolacak4"), 0)
            fir_kredirisklimityuzde4 = IfDBNull(dr("fir_kredirisklimityuzde4"), 0)
            fir_kredirisklimittipi4 = IfDBNull(dr("fir_kredirisklimittipi4"), 0)
            fir_krediriskyuzde5 = IfDBNull(dr("fir_krediriskyuzde5"), 0)
            fir_krediriskneolacak5 = IfDBNull(dr("fir_krediriskneolacak5"), 0)
            fir_kredirisklimityuzde5 = IfDBNull(dr("fir_kredirisklimityuzde5"), 0)
            fir_kredirisklimittipi5 = IfDBNull(dr("fir_kredirisklimittipi5"), 0)
            fir_krediriskyuzde6 = IfDBNull(dr("fir_krediriskyuzde6"), 0)
            fir_krediriskneolacak6 = IfDBNull(dr("fir_krediriskneolacak6"), 0)
            fir_kredirisklimityuzde6 = IfDBNull(dr("fir_kredirisklimityuzde6"), 0)
            fir_kredirisklimittipi6 = IfDBNull(dr("fir_kredirisklimittipi6"), 0)
            fir_krediriskyuzde7 = IfDBNull(dr("fir_krediriskyuzde7"), 0)
            fir_krediriskneolacak7 = IfDBNull(dr("fir_krediriskneolacak7"), 0)
            fir_kredirisklimityuzde7 = IfDBNull(dr("fir_kredirisklimityuzde7"), 0)
            fir_kredirisklimittipi7 = IfDBNull(dr("fir_kredirisklimittipi7"), 0)
            fir_krediriskyuzde8 = IfDBNull(dr("fir_krediriskyuzde8"), 0)
            fir_krediriskneolacak8 = IfDBNull(dr("fir_krediriskneolacak8"), 0)
            fir_kredirisklimityuzde8 = IfDBNull(dr("fir_kredirisklimityuzde8"), 0)
            fir_kredirisklimittipi8 = IfDBNull(dr("fir_kredirisklimittipi8"), 0)
            fir_krediriskyuzde9 = IfDBNull(dr("fir_krediriskyuzde9"), 0)
            fir_krediriskneolacak9 = IfDBNull(dr("fir_krediriskneolacak9"), 0)
            fir_kredirisklimityuzde9 = IfDBNull(dr("fir_kredirisklimityuzde9"), 0)
            fir_kredirisklimittipi9 = IfDBNull(dr("fir_kredirisklimittipi9"), 0)
            fir_krediriskyuzde10 = IfDBNull(dr("fir_krediriskyuzde10"), 0)
            fir_krediriskneolacak10 = IfDBNull(dr("fir_krediriskneolacak10"), 0)
            fir_kredirisklimityuzde10 = IfDBNull(dr("fir_kredirisklimityuzde10"), 0)
            fir_kredirisklimittipi10 = IfDBNull(dr("fir_kredirisklimittipi10"), 0)
            fir_def_kasakodu = IfDBNull(dr("fir_def_kasakodu"), "")
            fir_isletmetipi = IfDBNull(dr("fir_isletmetipi"), 0)
            fir_isletmefaliyetturu = IfDBNull(dr("fir_isletmefaliyetturu"), "")
            fir_kdvucaylik = IfDBNull(dr("fir_kdvucaylik"), 0)
            fir_EAN_kodu = IfDBNull(dr("fir_EAN_kodu"), "")
            fir_mukellefiyet = IfDBNull(dr("fir_mukellefiyet"), 0)
            fir_kan_kab_ed_gider_kodu = IfDBNull(dr("fir_kan_kab_ed_gider_kodu"), "")

            ' An empty sDownFilter arises only with no sFilter, either on a full download right
            ' after the delete or on an incremental run over a local table without dated rows.
            ' Rows can then be inserted without an existence check. A non-zero server number is
            ' kept by Insert_Local, while a row numbered 0 would be given MAX+1.
            If sDownFilter = "" Then
                Insert_Local()
            Else
                ' When any filter is present, the row may already exist locally, so it is looked
                ' up by fir_RECno first: found means Update_Local, not found means Insert_Local.
                ' Example: on an incremental run, server row 5 edited since the last download is
                ' updated in place, while a newly created server row 9 is inserted.
                bNewRecord = True

                ' A fresh command is created for each row because the previous one, or the one
                ' used for the initial delete, has already been disposed.
                cmdLocalID = New SqlServerCe.SqlCeCommand
                cmdLocalID.Connection = dbConnCE
                cmdLocalID.CommandText = "SELECT fir_RECno FROM FIRMALAR WHERE fir_RECno=" & fir_RECno
                drLocalId = cmdLocalID.ExecuteReader
                If drLocalId.Read Then
                    bNewRecord = False
                End If
                drLocalId.Close()
                drLocalId.Dispose()
                cmdLocalID.Dispose()

                If bNewRecord Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents lets the form repaint progress and handle a cancel action, which is
            ' expected to set glb_ProsesCanceled. The check runs after the current row has been
            ' saved, so cancelling never leaves a row half written. A cancelled run still closes
            ' the reader and restores the connection state.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        dr.Close()

        '•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••
        If Not bConnChanged Then
            StopDBConn()
        End If
        ' True is returned for complete and cancelled runs alike. A caller that needs to tell them
        ' apart must check glb_ProsesCanceled itself.
        Download_All_FromServer = True
    End Function
    ''' <summary>
    ''' Drops the local table if it exists, and does nothing when the local connection is closed or
    ''' the table is absent. Because the constructor recreates a missing table, dropping and then
    ''' creating a new instance gives an empty table with the schema from CreateTable_Local.
    ''' </summary>
    Public Sub DropTable()
        Dim cmd As New SqlServerCe.SqlCeCommand
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean
        With cmd
            bExist = False
            'Table Var mi?
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES is queried by name so that DROP TABLE is issued only for a
            ' table that exists. Dropping a missing table would raise an error.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='FIRMALAR'"
            dr = .ExecuteReader
            If dr.Read Then
                bExist = True
            End If
            dr.Close()
            dr.Dispose()
            cmd.Dispose()

            If bExist Then
                ' cmd is replaced while the With block still targets the first, already disposed
                ' command, because With evaluates its object only once. The drop therefore uses
                ' explicit cmd references rather than the dot prefix.
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "DROP TABLE FIRMALAR"
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets every data field to its empty value (0, an empty string or 1900-01-01) and clears
    ''' sFilter. bTransfer is not assigned and starts at 0, like any Long field. If the local
    ''' connection is open, it then makes sure the local table exists; an instance created before
    ''' that connection opens skips the check.
    ''' </summary>
    Public Sub New()
        fir_RECno = 0
        fir_RECid_DBCno = 0
        fir_RECid_RECno = 0
        fir_SpecRECno = 0
        fir_iptal = 0
        fir_fileid = 0
        fir_hidden = 0
        fir_kilitli = 0
        fir_degisti = 0
        fir_checksum = 0
        fir_create_user = 0
        fir_create_date = New DateTime(1900, 1, 1)
        fir_lastup_user = 0
        fir_lastup_date = New DateTime(1900, 1, 1)
        fir_special1 = ""
        fir_special2 = ""
        fir_special3 = ""
        fir_sirano = 0
        fir_unvan = ""
        fir_unvan2 = ""
        fir_TCkimlik = ""
        fir_Yazisma = ""
        fir_Bordro = ""
        fir_FHesapNo = ""
        fir_FVergiDaire = ""
        fir_FVergiNo = ""
        fir_FBolgeNo = ""
        fir_Muhtasar = 0
        fir_Isci = 0
        fir_BasTar = New DateTime(1900, 1, 1)
        fir_Istigal = ""
        fir_Defter = 0
        fir_TicSicilNo = ""
        fir_IslIzn1 = 0
        fir_IslIzn2 = 0
        fir_IslIzn3 = 0
        fir_IslIzn4 = 0
        fir_IslIzn5 = 0
        fir_IslIzn6 = 0
        fir_IslIzn7 = 0
        fir_IslIzn8 = 0
        fir_IslIzn9 = 0
        fir_IslIzn10 = 0
        fir_IslIzn11 = 0
        fir_IslIzn12 = 0
        fir_IslIzn13 = 0
        fir_IslIzn14 = 0
        fir_IslIzn15 = 0
        fir_SmmEntegrasyon = 0
        fir_Mali_Mus_firmasi = 0
        fir_Iso_no = ""
        fir_maasBankaKod = ""
        fir_baslangic_tarihi = New DateTime(1900, 1, 1)
        fir_OTVden_muaf = 0
        fir_krediriskyuzde1 = 0
        fir_krediriskneolacak1 = 0
        fir_kredirisklimityuzde1 = 0
        fir_kredirisklimittipi1 = 0
        fir_krediriskyuzde2 = 0
        fir_krediriskneolacak2 = 0
        fir_kredirisklimityuzde2 = 0
        fir_kredirisklimittipi2 = 0
        fir_krediriskyuzde3 = 0
        fir_krediriskneolacak3 = 0
        fir_kredirisklimityuzde3 = 0
        fir_kredirisklimittipi3 = 0
        fir_krediriskyuzde4 = 0
        fir_krediriskneolacak4 = 0
        fir_kredirisklimityuzde4 = 0
        fir_kredirisklimittipi4 = 0
        fir_krediriskyuzde5 = 0
        fir_krediriskneolacak5 = 0
        fir_kredirisklimityuzde5 = 0
        fir_kredirisklimittipi5 = 0
        fir_krediriskyuzde6 = 0
        fir_krediriskneolacak6 = 0
        fir_kredirisklimityuzde6 = 0
        fir_kredirisklimittipi6 = 0
        fir_krediriskyuzde7 = 0
        fir_krediriskneolacak7 = 0
        fir_kredirisklimityuzde7 = 0
        fir_kredirisklimittipi7 = 0
        fir_krediriskyuzde8 = 0
        fir_krediriskneolacak8 = 0
        fir_kredirisklimityuzde8 = 0
        fir_kredirisklimittipi8 = 0
        fir_krediriskyuzde9 = 0
        fir_krediriskneolacak9 = 0
        fir_kredirisklimityuzde9 = 0
        fir_kredirisklimittipi9 = 0
        fir_krediriskyuzde10 = 0
        fir_krediriskneolacak10 = 0
        fir_kredirisklimityuzde10 = 0
        fir_kredirisklimittipi10 = 0
        fir_def_kasakodu = ""
        fir_isletmetipi = 0
        fir_isletmefaliyetturu = ""
        fir_kdvucaylik = 0
        fir_EAN_kodu = ""
        fir_mukellefiyet = 0
        fir_kan_kab_ed_gider_kodu = ""
        sFilter = ""

        ' Returning here still leaves a fully initialised instance. Only the table check depends
        ' on the open local connection.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bExist As Boolean
        With cmd
            bExist = False
            'Table Var mi?
            .Connection = dbConnCE
            ' Same existence test as DropTable. CreateTable_Local runs only when no row names the
            ' table, because creating it twice would fail.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='FIRMALAR'"
            dr = .ExecuteReader
            If dr.Read Then
                bExist = True
            End If
            dr.Close()
            dr.Dispose()
            cmd.Dispose()

            If Not bExist Then
                CreateTable_Local()
            End If
        End With
    End Sub
End Class
