Imports System.Text
Imports System.IO
Imports SuperproLib
''' <summary>
''' Collects registration details on one form and hands them off through a mailto link or a saved
''' text file. It then accepts a Base64 approval code, checks it against two values read from the
''' protection key and, if they match, rewrites several key cells. m_flag records whether one of
''' these paths finished.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Cleared on load and set True just before each path that finishes closes the form, so code
    ''' reading the form after it closes can tell completion from cancellation.
    ''' </summary>
    Public m_flag As Boolean
    ''' <summary>
    ''' Despite the name, holds the full path of the last written .dat file, which the completion
    ''' messages show.
    ''' </summary>
    Public m_siteCode As String
    Private Sub writeSiteCode()
        Dim DeskPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Desktop", Nothing)
        ' The new serial number doubles as the file name, so serial 12345 gives Desktop\12345.dat,
        ' and an existing file of that name is overwritten.
        m_siteCode = DeskPath & "\" & lblNewSerialNo.Text & ".dat"

        Dim writer As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(m_siteCode, False)
        writer.WriteLine("Spirit2017 セキュリティ更新情報")
        writer.WriteLine()
        ' Lines alternate caption then value, so the file reads as label/value pairs in the same
        ' order as the mail body.
        writer.WriteLine(lblRequestCode.Text)
        writer.WriteLine(txtRequestCode.Text)
        writer.WriteLine(lblNewSerial.Text)
        writer.WriteLine(lblNewSerialNo.Text)
        writer.WriteLine(lblOldSerial.Text)
        writer.WriteLine(lblOldSerialNo.Text)
        writer.WriteLine(lblCompanyName.Text)
        writer.WriteLine(txtCompanyName.Text)
        writer.WriteLine(lblPostName.Text)
        writer.WriteLine(txtPostName.Text)
        writer.WriteLine(lblUserName.Text)
        writer.WriteLine(txtUserName.Text)
        writer.WriteLine(lblZipCode.Text)
        writer.WriteLine(txtZipCode.Text)
        writer.WriteLine(lblAddress.Text)
        writer.WriteLine(txtAddress.Text)
        writer.WriteLine(lblTel.Text)
        writer.WriteLine(txtTel.Text)
        writer.WriteLine(lblFax.Text)
        writer.WriteLine(txtFax.Text)
        writer.WriteLine(lblEmail.Text)
        writer.WriteLine(txtEmail.Text)
        ' Closing must come before the copy so the buffered text is flushed to disk.
        writer.Close()

        ' A second copy goes to the temp folder under the same name, replacing any earlier one.
        My.Computer.FileSystem.CopyFile(m_siteCode, Path.GetTempPath & lblNewSerialNo.Text & ".dat", True)
    End Sub

    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        ' Checks run in order and stop at the first failure, so the user sees one message at a
        ' time.
        If txtCompanyName.Text.Length < 1 Then
            MsgBox("会社名は必ず入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        If txtUserName.Text.Length < 1 Then
            MsgBox("使用者名は必ず入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        If txtEmail.Text.Length < 1 Then
            MsgBox("E-mailアドレスを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        ' Requires an @ after the first character: "a@b" passes, while "@b" and "ab" fail. Nothing
        ' else about the address is checked.
        If txtEmail.Text.IndexOf("@") <= 0 Then
            MsgBox("E-mailアドレスが不正です。正しいE-mailアドレスを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        Dim body As String
        ' %0D%0A is a URL-encoded CR LF, so each pair lands on its own line of the mail body. The
        ' field text itself is not encoded.
        body = lblRequestCode.Text & txtRequestCode.Text & "%0D%0A"
        body = body & lblNewSerial.Text & lblNewSerialNo.Text & "%0D%0A"
        body = body & lblOldSerial.Text & lblOldSerialNo.Text & "%0D%0A"
        body = body & lblCompanyName.Text & txtCompanyName.Text & "%0D%0A"
        body = body & lblPostName.Text & txtPostName.Text & "%0D%0A"
        body = body & lblUserName.Text & txtUserName.Text & "%0D%0A"
        body = body & lblZipCode.Text & txtZipCode.Text & "%0D%0A"
        body = body & lblAddress.Text & txtAddress.Text & "%0D%0A"
        body = body & lblTel.Text & txtTel.Text & "%0D%0A"
        body = body & lblFax.Text & txtFax.Text & "%0D%0A"
        body = body & lblEmail.Text & txtEmail.Text & "%0D%0A"

        ' This only asks the mail client to open a draft, and the file below is written whether or
        ' not a client starts.
        Process.Start("mailto:security@vendor.example?subject=Spirit2017セキュリティ更新&body=" & body)
        writeSiteCode()
        MsgBox("『" & m_siteCode & "』ファイルを作成しました。" & vbCrLf & "電子メ－ルソフトが自動で立ち上がらない場合は、承認コードを取得するため、" & vbCrLf & "内容を転記の上 security@vendor.example までmail送信して下さい。", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")

        m_flag = True
        Me.Close()
    End Sub

    Private Sub btnFax_Click(sender As Object, e As EventArgs) Handles btnFax.Click
        If txtCompanyName.Text.Length < 1 Then
            MsgBox("会社名は必ず入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        If txtUserName.Text.Length < 1 Then
            MsgBox("使用者名は必ず入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        ' On this path the fax number is required and the e-mail field is optional.
        If txtFax.Text.Length < 1 Then
            MsgBox("FAX番号を入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        writeSiteCode()

        MsgBox("『" & m_siteCode & "』ファイルを作成しました。" & vbCrLf & "承認コードを取得するため、内容を 0120-000-000 までFAX送信して下さい。", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")

        m_flag = True
        Me.Close()
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_flag = False
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Dim b64c As Byte()
        Dim str As String

        'write security code
        If txtActivate.Text.Length < 1 Then
            MsgBox("承認コードを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        Try
            b64c = Convert.FromBase64String(txtActivate.Text)
        Catch ex As FormatException
            MsgBox("承認コードが不正です。再度ご確認の上、正しい承認コードを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End Try
        ' Decodes the bytes as code page 932 (Shift_JIS) before checking the structure.
        str = Encoding.GetEncoding(932).GetString(b64c)
        ' Fixed markers sit at characters 0-3, 8-11 and 16-19, and characters 4-7 and 12-15 are
        ' compared with key data, so fewer than 20 characters cannot be valid.
        If str.Length < 20 Then
            MsgBox("承認コードが不正です。再度ご確認の上、正しい承認コードを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        ' Or does not short-circuit, but the length is already at least 20, so all three Substring
        ' calls stay in range. For example, "0429"&"0012"&"1018"&"0034"&"0201" passes.
        If (str.Substring(0, 4) <> "0429") Or (str.Substring(8, 4) <> "1018") Or (str.Substring(16, 4) <> "0201") Then
            MsgBox("承認コードが不正です。再度ご確認の上、正しい承認コードを入力して下さい。", vbCritical, "Security Update Tool for Spirit2017")
            Exit Sub
        End If
        Addr = 38
        ' Cells 38 and 39 hold the values the approval code must carry. The status in StVal is not
        ' examined.
        StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
        Addr = 39
        StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data2)
        ' Continuing the example, "0012" and "0034" become 12 and 34, which must equal Data1 and
        ' Data2.
        If (CInt(str.Substring(4, 4)) = Data1) And (CInt(str.Substring(12, 4)) = Data2) Then
            ' Writes 8 to cell 8, then zeros cells 54, 55, 38 and 39.
            Addr = 8
            Data1 = 8
            StVal = Superpro.RNBOsproWrite(Superpro.packet, 23822, Addr, Data1, 0)
            Data1 = 0
            Addr = 54
            StVal = Superpro.RNBOsproWrite(Superpro.packet, 23822, Addr, Data1, 0)
            Addr = 55
            StVal = Superpro.RNBOsproWrite(Superpro.packet, 23822, Addr, Data1, 0)
            Addr = 38
            StVal = Superpro.RNBOsproWrite(Superpro.packet, 23822, Addr, Data1, 0)
            Addr = 39
            StVal = Superpro.RNBOsproWrite(Superpro.packet, 23822, Addr, Data1, 0)
            MsgBox("セキュリティコードを更新しました。", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")
        Else
            ' End then terminates the whole application at once, so m_flag stays False and the
            ' form is not closed normally.
            MsgBox("シリアル番号が合致しません。更新作業を中止します。", vbCritical, "Security Update Tool for Spirit2017")
            End
        End If
        m_flag = True
        Me.Close()
    End Sub
End Class
