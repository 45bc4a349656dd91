Imports System.IO
Imports Mono.Data.Sqlite
Imports Xunit
Imports dllforscurityplus

' modcon's state is shared, and the windows want one thread: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opening the database, storing the answer and the correct-answer window, through modcon and
''' frmrevcorans as the example joins them, on a database made from the shipped schema in a
''' temporary folder.
''' </summary>
Public Class modcontests

    ''' <summary>Makes securityplus-Exsim.mdb from the schema and rows in a new folder, and opens it as the example does.</summary>
    Private Shared Function open_database(rows As String) As String
        ' Each call gets its own random folder, so one test's database never reaches the next
        ' through the shared gstrpath.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Using db As New SqliteConnection("Data Source=" & Path.Combine(folder, "securityplus-Exsim.mdb"))
            db.Open()
            ' The schema script and the caller's rows run as one batch, so rows must be whole
            ' statements ending in semicolons; an empty string leaves the tables bare.
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "securityplus-Exsim.sql")) & rows, db)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' gstrpath has to be set first, because procto_accdatabase opens the database in that
        ' folder.
        gstrpath = folder
        procto_accdatabase()
        Return folder
    End Function

    ''' <summary>Stores the answer to question qid and reads userans back.</summary>
    Private Shared Function stored_answer(folder As String, qid As Integer) As String
        gcurqid = qid
        save_useransto_waptable()
        ' A fresh connection reads userans back, so the test sees what reached the file rather
        ' than anything held in modcon.
        Using db As New SqliteConnection("Data Source=" & Path.Combine(folder, "securityplus-Exsim.mdb"))
            db.Open()
            Using cmd As New SqliteCommand("select userans from waptypeques where qid=" & qid, db)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub each_wireless_option_stores_its_columns_from_the_counting_row()
        ' Only rows with userstatus TRUE and AnsCor FALSE count: for qid 1 that is ' lab ', stored
        ' trimmed as lab, while the unset and scored rows are ignored.
        Dim folder As String = open_database("
            INSERT INTO waptypeques (qid, typeques, deviceopt, userans) VALUES
              (1, 'accwireless', 'ssidname', 'old'), (2, 'accwireless', 'ssidbr', 'old'), (3, 'accwireless', 'secmode', 'old'),
              (4, 'accwireless', 'swb', 'old'), (5, 'accwireless', 'ssidname', 'old'), (6, 'accwireless', 'other', 'old'),
              (7, 'other', 'ssidname', 'old');
            INSERT INTO accpoint_wireless (qid, ssidname, ssidbroadcast, sectype, secretkey, userstatus, AnsCor) VALUES
              (1, 'unset', 'x', 'x', 'x', FALSE, FALSE), (1, 'scored', 'x', 'x', 'x', TRUE, TRUE), (1, ' lab ', 'x', 'x', 'x', TRUE, FALSE);
            INSERT INTO accpoint_wireless (qid, ssidname, ssidbroadcast, sectype, secretkey, userstatus, AnsCor)
              SELECT qid, 'g only', 'disabled', 'WPA2 ', ' k3y', TRUE, FALSE FROM waptypeques WHERE qid IN (2, 3, 4, 6, 7);
            INSERT INTO accpoint_wireless (qid, ssidname, userstatus, AnsCor) VALUES (5, '  ', TRUE, FALSE);")
        Assert.Equal("lab", stored_answer(folder, 1))
        Assert.Equal("disabled", stored_answer(folder, 2))
        ' secmode joins sectype and secretkey with #, each trimmed, so 'WPA2 ' and ' k3y' give
        ' WPA2#k3y; swb joins all four columns the same way.
        Assert.Equal("WPA2#k3y", stored_answer(folder, 3))
        Assert.Equal("g only#disabled#WPA2#k3y", stored_answer(folder, 4))
        ' qid 5's ssidname is only spaces, so once trimmed it is stored as UA.
        Assert.Equal("UA", stored_answer(folder, 5))
        ' An unknown deviceopt (qid 6) or typeques (qid 7) leaves the stored answer untouched.
        Assert.Equal("old", stored_answer(folder, 6))
        Assert.Equal("old", stored_answer(folder, 7))
    End Sub

    <Fact>
    Public Sub macadd_joins_the_counting_rows_and_without_one_keeps_the_old_answer()
        Dim folder As String = open_database("
            INSERT INTO waptypeques (qid, typeques, deviceopt, userans) VALUES (1, 'accmacfilter', 'macadd', 'old'), (2, 'accmacfilter', 'macadd', 'old');
            INSERT INTO accpoint_macfilter (qid, clientmacaddr, access, userstatus, AnsCor) VALUES
              (1, 'm1 ', TRUE, TRUE, FALSE), (1, 'NA', TRUE, TRUE, FALSE), (1, 'unset', TRUE, FALSE, FALSE),
              (1, 'scored', TRUE, TRUE, TRUE), (1, 'm2', FALSE, TRUE, FALSE), (2, 'NA', TRUE, TRUE, FALSE);")
        ' Counting rows give their trimmed address and access as yes or no, all joined by #; NA
        ' addresses are skipped, so m1 and m2 give m1#yes#m2#no.
        Assert.Equal("m1#yes#m2#no", stored_answer(folder, 1))
        ' qid 2's only counting row is NA, so nothing is joined and old stays.
        Assert.Equal("old", stored_answer(folder, 2))
    End Sub

    <Fact>
    Public Sub the_window_shows_the_rows_picture_and_a_users_close_clears_the_flag()
        ' The qid 1 row is a decoy, so the window must choose its picture by gcurqid.
        open_database("INSERT INTO waptypeques (qid, coransimage) VALUES (1, 'other.png'), (2, 'answer.png');")
        gstrpath1 = gstrpath
        ' An odd 40 by 30 size shows that the displayed image was loaded from this file.
        Using picture As New Bitmap(40, 30)
            picture.Save(Path.Combine(gstrpath1, "answer.png"))
        End Using
        gcurqid = 2
        blnrevcoransopen = True
        Using frm As New frmrevcorans
            frm.Show()
            Application.DoEvents()
            Assert.Equal(New Size(40, 30), CType(frm.Controls.Find("piccorans", True)(0), PictureBox).Image.Size)
            ' The flag was set true above, so seeing it false proves the close button cleared it.
            CType(frm.Controls.Find("butclose", True)(0), Button).PerformClick()
            Application.DoEvents()
        End Using
        Assert.False(blnrevcoransopen)
    End Sub

    <Fact>
    Public Sub a_missing_database_leaves_con_unopened_without_throwing()
        gstrpath = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(gstrpath)
        procto_accdatabase()
        ' Opening must not create the database file when it is missing.
        Assert.False(File.Exists(Path.Combine(gstrpath, "securityplus-Exsim.mdb")))
        ' The failure surfaces only when saving, as InvalidOperationException or a subtype.
        Assert.ThrowsAny(Of InvalidOperationException)(AddressOf save_useransto_waptable)
    End Sub

End Class
