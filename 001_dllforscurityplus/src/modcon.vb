' Holds the state that the program's forms share: paths, the open database connection, the current
' question id and open or answered flags. It also opens the Access database and saves the user's
' answer for the current question. procto_accdatabase must run first, because every query here and
' in the forms runs on the one connection `con`. save_useransto_waptable reads the question's row
' in waptypeques to learn its type and option. It then reads the user's configuration rows, joins
' the chosen fields with '#' and writes the result to waptypeques.userans.
Imports System.Data.OleDb
Public Module modcon
    Public gstrpath As String
    ''' <summary>
    ''' Folder that the question's image file name, taken from column 5 of waptypeques, is combined
    ''' with when the picture is loaded.
    ''' </summary>
    Public gstrpath1 As String
    Public con As OleDbConnection
    Public wmacpdeny, deviceused As String
    ''' <summary>
    ''' Id of the current question, concatenated directly into every query's WHERE clause, so it
    ''' selects both the question row and the user's configuration rows.
    ''' </summary>
    Public gcurqid As Integer
    Public gblnuserres As Boolean
    Public blnflashcardopen As Boolean
    Public gstrflashcard As String
    Public blnrevcoransopen As Boolean
    Public gblnusercorans As Boolean

    Public Sub procto_accdatabase()
        Try
            ' The database file is expected in the folder held by gstrpath and is opened through
            ' the Jet 4.0 provider.
            con = New System.Data.OleDb.OleDbConnection("provider=microsoft.jet.oledb.4.0;" & _
                                          "Data Source=" & gstrpath & "\securityplus-Exsim.mdb;" & _
                                          "Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
            con.Open()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The question type and option decide which columns are read; blank single-row answers become
    ''' "UA" before the update.
    ''' </summary>
    Public Sub save_useransto_waptable()

        Dim typeques, typedevice, deviceopt, useranswser, sectype, seccretkey, operationmode, ssidbroadcast As String
        Dim accesstatus As Boolean
        Dim macadd, status As String

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        typeques = ""
        deviceopt = ""
        typedevice = ""
        useranswser = ""
        status = ""

        ' Column 3 holds the question type, column 4 the option and column 1 the device type; if
        ' no row matches, all stay empty and nothing is saved.
        cmd = New OleDbCommand("select * from waptypeques where qid=" & gcurqid, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            typeques = CStr(reader.Item(3))
            deviceopt = CStr(reader.Item(4))
            typedevice = CStr(reader.Item(1))

        End If
        ' Closed before the next command, since the one shared connection serves every query here.
        reader.Close()

        If typeques = "accwireless" Then
            If deviceopt = "ssidname" Then
                ' Only rows the user set (userstatus=yes) and not the stored answer rows
                ' (AnsCor=No) are read, and only the first of them is used; column 2 holds this
                ' branch's value.
                cmd = New OleDbCommand("select * from accpoint_wireless where qid=" & gcurqid & " and userstatus=yes  and AnsCor =No", con)
                reader = cmd.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    useranswser = CStr(reader.Item(2))
                End If
                reader.Close()
                useranswser = Trim(useranswser)
                If useranswser = "" Then
                    useranswser = "UA"
                End If

                cmd = New OleDbCommand("update waptypeques set userans=? where qid=" & gcurqid, con)
                cmd.Parameters.AddWithValue("@userans", useranswser)
                cmd.ExecuteNonQuery()
            ElseIf deviceopt = "ssidbr" Then
                cmd = New OleDbCommand("select * from accpoint_wireless where qid=" & gcurqid & " and userstatus=yes  and AnsCor =No", con)
                reader = cmd.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    useranswser = CStr(reader.Item(4))
                End If
                reader.Close()
                useranswser = Trim(useranswser)
                If useranswser = "" Then
                    useranswser = "UA"
                End If

                cmd = New OleDbCommand("update waptypeques set userans=? where qid=" & gcurqid, con)
                cmd.Parameters.AddWithValue("@userans", useranswser)
                cmd.ExecuteNonQuery()

            ElseIf deviceopt = "secmode" Then
                cmd = New OleDbCommand("select * from accpoint_wireless where qid=" & gcurqid & " and userstatus=yes  and AnsCor =No", con)
                reader = cmd.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    sectype = CStr(reader.Item(5))
                    sectype = Trim(sectype)
                    seccretkey = CStr(reader.Item(8))
                    seccretkey = Trim(seccretkey)
                    ' Both parts are trimmed first, so a row with security type WPA2 and key abc
                    ' gives "WPA2#abc"; a row with both fields blank gives "#", which is stored as
                    ' is.
                    useranswser = sectype & "#" & seccretkey
                End If
                reader.Close()
                If useranswser = "" Then
                    useranswser = "UA"
                End If

                cmd = New OleDbCommand("update waptypeques set userans=? where qid=" & gcurqid, con)
                cmd.Parameters.AddWithValue("@userans", useranswser)
                cmd.ExecuteNonQuery()

            ElseIf deviceopt = "swb" Then
                cmd = New OleDbCommand("select * from accpoint_wireless where qid=" & gcurqid & " and userstatus=yes  and AnsCor =No", con)
                reader = cmd.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    operationmode = CStr(reader.Item(2))
                    operationmode = Trim(operationmode)
                    ssidbroadcast = CStr(reader.Item(4))
                    ssidbroadcast = Trim(ssidbroadcast)
                    sectype = CStr(reader.Item(5))
                    sectype = Trim(sectype)
                    seccretkey = CStr(reader.Item(8))
                    seccretkey = Trim(seccretkey)
                    ' Four fields in a fixed order, so a row with every field blank yields "###"
                    ' rather than "UA"; only a missing row gives "UA".
                    useranswser = operationmode & "#" & ssidbroadcast & "#" & sectype & "#" & seccretkey
                End If
                reader.Close()
                useranswser = Trim(useranswser)
                If useranswser = "" Then
                    useranswser = "UA"
                End If

                cmd = New OleDbCommand("update waptypeques set userans=? where qid=" & gcurqid, con)
                cmd.Parameters.AddWithValue("@userans", useranswser)
                cmd.ExecuteNonQuery()

            End If
        ElseIf typeques = "accmacfilter" Then
            If deviceopt = "macadd" Then
                ' Rows whose client MAC is 'NA' are excluded, and every remaining row adds to the
                ' answer.
                cmd = New OleDbCommand("select * from accpoint_macfilter where qid=" & gcurqid & " and userstatus=yes  and AnsCor =No and clientmacaddr<>'NA'", con)
                reader = cmd.ExecuteReader()
                Do While reader.Read()
                    macadd = CStr(reader.Item(1))
                    macadd = Trim(macadd)
                    accesstatus = CBool(reader.Item(3))
                    If accesstatus Then
                        status = "yes"
                    Else
                        status = "no"
                    End If
                    ' Each row appends MAC, status and a trailing '#', so two rows give
                    ' "aa#yes#bb#no#".
                    useranswser = useranswser & macadd & "#" & status & "#"
                Loop
                reader.Close()

                ' With no rows nothing is written, so unlike the other branches the earlier
                ' userans value stays.
                If useranswser <> "" Then
                    useranswser = Trim(useranswser)
                    ' Drops the last '#', turning "aa#yes#bb#no#" into "aa#yes#bb#no".
                    useranswser = Left(useranswser, Len(useranswser) - 1)
                    cmd = New OleDbCommand("update waptypeques set userans=? where qid=" & gcurqid, con)
                    cmd.Parameters.AddWithValue("@userans", useranswser)
                    cmd.ExecuteNonQuery()
                End If

            End If
        End If
    End Sub
End Module
