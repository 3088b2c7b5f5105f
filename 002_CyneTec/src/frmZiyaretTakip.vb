' Shows a dialog listing unfinished visit records from the local SQL Server CE database, joined
' with their customer and address rows and ordered by the address distance code. Each row is
' coloured from its start and end times. FormShow fills the list and then opens the dialog
' modally. Selecting a row loads the visit, customer and address records into the class fields and
' shows their details on the second tab. The start and finish buttons then stamp the current time
' into that loaded visit, save it locally, set Result and the visit state, and close the dialog.
Option Explicit On 


Imports System.Data.SqlServerCe

Public Class frmZiyaretTakip
    ''' <summary>
    ''' Filled only by lwList_SelectedIndexChanged. The start and finish handlers update this
    ''' instance, so a row must have been selected before either button is used.
    ''' </summary>
    Private cZIYARET_HAREKETLERI As clsZIYARET_HAREKETLERI
    Public cCARI_HESAPLAR As clsCARI_HESAPLAR
    Public cCARI_HESAP_ADRESLERI As clsCARI_HESAP_ADRESLERI

    ''' <summary>
    ''' Stays Cancel when the dialog is closed with the cancel button. Only a completed start or
    ''' finish sets it to Ok.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' Stays Belirsiz until a start or finish handler runs, and is exposed through ZiyaretDurumu.
    ''' </summary>
    Private pZiyaretDurumu As eZiyaretDurumu = eZiyaretDurumu.Belirsiz


    Enum eZiyaretDurumu
        Belirsiz = 0
        Basladi = 1
        Bitti = 2
    End Enum


    ''' <summary>
    ''' The list has to be filled before ShowDialog, because ShowDialog blocks until the form
    ''' closes.
    ''' </summary>
    Public Sub FormShow()
        Me.RefreshList()

        Me.ShowDialog()
    End Sub


    ''' <summary>
    ''' Toggles the on-screen keyboard. Any error from the input panel is ignored.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rows are loaded only when glb_OnlineCariKart is iLocal. For any other location the list
    ''' stays empty.
    ''' </summary>
    Private Sub RefreshList()

        On Error GoTo HELL
        Dim bShowFirst As Boolean = False
        ' Makes only the first row with neither time set, in distance order, turn blue.
        Dim bControlleFullAdress As Boolean = True
        Dim dbCMD As SqlCeCommand
        Dim dbREAD As SqlCeDataReader
        Dim mySqlREAD As System.Data.SqlClient.SqlDataReader

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            dbCMD = New SqlCeCommand()
            dbCMD.Connection = dbConnCE
            ' The inner joins drop visits that have no matching customer or address row. Only
            ' visits with zyrt_tamamlandi_fl = 0 are listed.
            dbCMD.CommandText = "SELECT     ZIYARET_HAREKETLERI.zyrt_RECno, CARI_HESAPLAR.cari_kod, CARI_HESAPLAR.cari_unvan1, ZIYARET_HAREKETLERI.zyrt_AdresNo,  " & _
                      "ZIYARET_HAREKETLERI.zyrt_bas_zamani,ZIYARET_HAREKETLERI.zyrt_bit_zamani,CARI_HESAP_ADRESLERI.adr_uzaklik_kodu  FROM         ZIYARET_HAREKETLERI INNER JOIN " & _
                      " CARI_HESAPLAR ON ZIYARET_HAREKETLERI.zyrt_CariKodu = CARI_HESAPLAR.cari_kod INNER JOIN " & _
                      " CARI_HESAP_ADRESLERI ON ZIYARET_HAREKETLERI.zyrt_AdresNo = CARI_HESAP_ADRESLERI.adr_adres_no AND  " & _
                      " ZIYARET_HAREKETLERI.zyrt_CariKodu = CARI_HESAP_ADRESLERI.adr_cari_kod  WHERE ZIYARET_HAREKETLERI.zyrt_tamamlandi_fl = 0  " & _
                      "ORDER BY CARI_HESAP_ADRESLERI.adr_uzaklik_kodu"

            dbREAD = dbCMD.ExecuteReader

            Dim eLWI As ListViewItem
            Dim dtBasZamani, dtBitZamani As Date

            While dbREAD.Read() = True
                eLWI = New ListViewItem
                ' Aqua is the default colour. Later not-started rows keep it, and this disables
                ' the start and finish buttons for them.
                eLWI.BackColor = Color.Aqua

                eLWI.Text = dbREAD("zyrt_RECno")
                eLWI.SubItems.Add(CStr(dbREAD("cari_kod")))
                eLWI.SubItems.Add(CStr(dbREAD("cari_unvan1")))
                eLWI.SubItems.Add(CStr(dbREAD("zyrt_AdresNo")))
                eLWI.SubItems.Add(CStr(dbREAD("adr_uzaklik_kodu")))

                dtBasZamani = dbREAD("zyrt_bas_zamani")
                dtBitZamani = dbREAD("zyrt_bit_zamani")

                ' A time of exactly 00:00:00 counts as unset, whatever its date. With a start of
                ' 09:15:00 and an end of 00:00:00 the row turns yellow. Any row whose end time is
                ' set turns red, whether or not its start time is set.
                If Not (dtBasZamani.Hour = 0 And _
                                dtBasZamani.Minute = 0 And _
                                    dtBasZamani.Second = 0) _
                                    And _
                        Not (dtBitZamani.Hour = 0 And _
                                dtBitZamani.Minute = 0 And _
                                    dtBitZamani.Second = 0) Then
                    ''Görev Bitti
                    eLWI.BackColor = Color.Red
                ElseIf Not (dtBitZamani.Hour = 0 And _
                                dtBitZamani.Minute = 0 And _
                                    dtBitZamani.Second = 0) Then
                    ''Görev Bitti
                    eLWI.BackColor = Color.Red
                ElseIf Not (dtBasZamani.Hour = 0 And _
                                dtBasZamani.Minute = 0 And _
                                    dtBasZamani.Second = 0) Then
                    ''Görev Başladı
                    eLWI.BackColor = Color.Yellow

                Else
                    ''Sırayla ilk görev
                    If bControlleFullAdress = True Then
                        ' Cleared after the first pending row, so every later pending row stays
                        ' aqua.
                        bControlleFullAdress = False
                        eLWI.BackColor = Color.Blue
                    End If
                End If

                lwList.Items.Add(eLWI)
            End While

            dbREAD.Close()
            dbREAD.Dispose()
            dbCMD.Dispose()
        Else
        End If
        If lwList.Items.Count > 0 Then
            lwList.Items(0).Focused = True
        End If

        Exit Sub
' Closes whichever reader is open, then reports the error number and text. Items already added
' stay in the list.
HELL:
        If Not dbREAD Is Nothing Then
            dbREAD.Close()
        End If
        If Not mySqlREAD Is Nothing Then
            mySqlREAD.Close()
        End If
        MsgBox("(RefreshList) HELL:" & Err.Number & " " & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub lwList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lwList.SelectedIndexChanged
        On Error GoTo HELL

        If IsNothing(lwList.FocusedItem) = True Then
            Exit Sub
        End If

        Dim nCari_RECNO As Int64
        Dim nAdres_RECno As Int64

        cZIYARET_HAREKETLERI = New clsZIYARET_HAREKETLERI(True)

        cCARI_HESAPLAR = New clsCARI_HESAPLAR(True, False)

        cCARI_HESAP_ADRESLERI = New clsCARI_HESAP_ADRESLERI(True, False)

        Dim dbCMD As SqlCeCommand
        Dim cCAriKodu As String
        Dim cAdresNo As Int64

        ' Subitem 1 holds cari_kod and subitem 3 holds the address number, matching the order in
        ' which RefreshList adds them.
        cCAriKodu = lwList.FocusedItem.SubItems(1).Text
        cAdresNo = lwList.FocusedItem.SubItems(3).Text()


        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then

            dbCMD = New SqlCeCommand()
            dbCMD.Connection = dbConnCE
            ' The address number is joined into the SQL text, while the customer code goes in as a
            ' parameter. The same command and parameter are reused for the customer query below.
            dbCMD.CommandText = "SELECT adr_RecNo FROM CARI_HESAP_ADRESLERI WHERE " & _
                            " adr_cari_kod= @cari_kod AND " & _
                            "adr_adres_no = " & cAdresNo
            dbCMD.Parameters.AddWithValue("@cari_kod", cCAriKodu)


            ' If no row matches, the Nothing result converts to 0, and the later Select_Local call
            ' is made with that 0.
            nAdres_RECno = CType(dbCMD.ExecuteScalar(), Int64)

            dbCMD.CommandText = "SELECT cari_RecNo FROM CARI_HESAPLAR WHERE " & _
                            " cari_kod= @cari_kod"

            nCari_RECNO = CType(dbCMD.ExecuteScalar(), Int64)

            dbCMD.Dispose()


            ' The customer and address objects are loaded by their RECno values so their fields
            ' can fill the detail labels.
            cCARI_HESAPLAR.cari_RECno = nCari_RECNO
            cCARI_HESAPLAR.Select_Local()

            cCARI_HESAP_ADRESLERI.adr_RECno = nAdres_RECno
            cCARI_HESAP_ADRESLERI.Select_Local()


            cZIYARET_HAREKETLERI.zyrt_RECno = lwList.FocusedItem.Text
            cZIYARET_HAREKETLERI.Select_Local()
        Else
        End If
        lblAdres.Text = cCARI_HESAP_ADRESLERI.adr_cadde & " " & _
                                    cCARI_HESAP_ADRESLERI.adr_sokak & " " & _
                                    cCARI_HESAP_ADRESLERI.adr_ilce & " " & _
                                    cCARI_HESAP_ADRESLERI.adr_il


        If cZIYARET_HAREKETLERI.zyrt_tamamlandi_fl = 1 Then
            chkZiyaretTamamlandi.Checked = True
        Else
            chkZiyaretTamamlandi.Checked = False

        End If


        ' TimeFormat gives an empty string for 00:00:00, so an unset time shows as a blank label.
        ' cmdZiyaretBitir_Click checks for that blank.
        lblBaslamaZamani.Text = TimeFormat(Me.cZIYARET_HAREKETLERI.zyrt_bas_zamani.Hour, _
                    Me.cZIYARET_HAREKETLERI.zyrt_bas_zamani.Minute, Me.cZIYARET_HAREKETLERI.zyrt_bas_zamani.Second)

        lblBitisZamani.Text = TimeFormat(Me.cZIYARET_HAREKETLERI.zyrt_bit_zamani.Hour, _
                                    Me.cZIYARET_HAREKETLERI.zyrt_bit_zamani.Minute, Me.cZIYARET_HAREKETLERI.zyrt_bit_zamani.Second)

        txtAciklama.Text = cZIYARET_HAREKETLERI.zyrt_Aciklama

        ' Only the blue first pending row and the yellow or red rows can be started or finished.
        If lwList.FocusedItem.BackColor = Color.Aqua Then
            cmdZiyaretBaslat.Enabled = False
            cmdZiyaretBitir.Enabled = False
        Else
            cmdZiyaretBaslat.Enabled = True
            cmdZiyaretBitir.Enabled = True
        End If

        TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage2)
        Exit Sub


HELL:
        MsgBox("HATA(lwList_SelectedIndexChanged) : " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Pads each part to two digits, so 9, 5, 7 gives "09:05:07". An input of 0, 0, 0 exits before
    ''' any assignment, so the function returns Nothing and the label shows as empty.
    ''' </summary>
    Function TimeFormat(ByVal Hour As Integer, ByVal Minute As Integer, ByVal Second As Integer) As String
        If Hour = 0 And Minute = 0 And Second = 0 Then
            Exit Function
        End If
        If Hour < 10 Then
            TimeFormat = "0" & Hour & ":"
        Else
            TimeFormat = Hour & ":"
        End If

        If Minute < 10 Then
            TimeFormat = TimeFormat & "0" & Minute & ":"
        Else
            TimeFormat = TimeFormat & Minute & ":"
        End If

        If Second < 10 Then
            TimeFormat = TimeFormat & "0" & Second
        Else
            TimeFormat = TimeFormat & Second
        End If
    End Function

    ''' <summary>
    ''' Overwrites any earlier start time with Now and leaves the completed flag unchanged.
    ''' bTransfer is reset to 0 before the local update.
    ''' </summary>
    Private Sub cmdZiyaretBaslat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZiyaretBaslat.Click
        If IsNothing(lwList.FocusedItem) = True Then
            Exit Sub
        End If

        cZIYARET_HAREKETLERI.zyrt_bas_zamani = Now()
        cZIYARET_HAREKETLERI.zyrt_Aciklama = txtAciklama.Text
        cZIYARET_HAREKETLERI.bTransfer = 0
        cZIYARET_HAREKETLERI.Update_Local()


        pZiyaretDurumu = eZiyaretDurumu.Basladi

        Result = MsgBoxResult.Ok

        Me.Close()
    End Sub

    Private Sub cmdZiyaretBitir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZiyaretBitir.Click
        If IsNothing(lwList.FocusedItem) = True Then
            Exit Sub
        End If

        Dim nRes As MsgBoxResult

        ' Answering Yes sets the completed flag to 1. Answering No still records the end time but
        ' leaves the visit open.
        nRes = MsgBox("Ziyaret kapatısın mı?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)

        If nRes = MsgBoxResult.Yes Then
            Me.chkZiyaretTamamlandi.Checked = True
        Else
            Me.chkZiyaretTamamlandi.Checked = False
        End If

        ' If the visit was never started, the start time is also set to now, so the saved record
        ' has both times.
        If lblBaslamaZamani.Text = "" Then
            cZIYARET_HAREKETLERI.zyrt_bas_zamani = Now()
        End If
        Dim nChk As Integer
        If chkZiyaretTamamlandi.Checked = True Then
            nChk = 1
        Else
            nChk = 0
        End If

        cZIYARET_HAREKETLERI.zyrt_tamamlandi_fl = nChk
        cZIYARET_HAREKETLERI.zyrt_bit_zamani = Now()
        cZIYARET_HAREKETLERI.zyrt_Aciklama = txtAciklama.Text
        cZIYARET_HAREKETLERI.bTransfer = 0

        cZIYARET_HAREKETLERI.Update_Local()

        ' Set to Bitti whatever the answer to the question was.
        pZiyaretDurumu = eZiyaretDurumu.Bitti


        Result = MsgBoxResult.Ok

        Me.Close()
    End Sub


    ''' <summary>
    ''' Reports which button closed the dialog. The setter lets outside code overwrite that value.
    ''' </summary>
    Public Property ZiyaretDurumu() As eZiyaretDurumu
        Get
            ZiyaretDurumu = pZiyaretDurumu
        End Get
        Set(ByVal Value As eZiyaretDurumu)
            pZiyaretDurumu = Value
        End Set
    End Property
End Class
