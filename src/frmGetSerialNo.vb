' Finds a Sentinel SuperPro key, checks its memory cells, and then either reopens a saved request
' or collects serial numbers and activates the key. Load formats and initializes Superpro.packet,
' finds the first unit for DevID and skips unsuitable units. It then reopens a request from a temp
' file into frmMain, or returns so the user can type serials. Button1_Click checks the input,
' builds a request code for frmMain, and on success repeats the packet setup and unit search
' before writing four cells. Addr, Data1, Data2, StVal and DevID are shared, and each read or
' write uses the Addr and Data values set just before it. Most failures show a message and end the
' process with End.
Imports SuperproLib

Public Class frmGetSerialNo

    ''' <summary>
    ''' Holds "MSS17U" followed by four digits; both Load and Button1_Click set it.
    ''' </summary>
    Public m_NewSerialNo As String
    ''' <summary>
    ''' Holds the 10-character old serial as typed; only Button1_Click sets it.
    ''' </summary>
    Public m_OldSerialNo As String


    'Added constant to test success of call
    Private Const SP_SUCCESS = 0

    ''' <summary>
    ''' Reads cells 9 and 10 of the current unit and returns -1 on a read failure or 0 when both are
    ''' zero. A nonzero value in either cell shows a message and ends the process, so callers only
    ''' ever get 0 or -1.
    ''' </summary>
    Private Function isSuite() As Integer

        Addr = 9
        StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
        If StVal <> SP_SUCCESS Then
            Return -1
        End If

        If Data1 = 0 Then
            Addr = 10
            StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
            If StVal <> SP_SUCCESS Then
                Return -1
            End If

            If Data1 = 0 Then
                Return 0
            End If
        End If

        Call MsgBox("M-Draf Suiteのセキュリティが接続されています。" & vbCrLf & "M-Draf Spiritのセキュリティに交換するか、M-Draf 3D用のSecurityUpdateToolを使用してください。", _
                     MsgBoxStyle.Information, _
                     "Security Update Tool for Spirit2017")
        End

    End Function

    Private Sub frmGetSerialNo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objReader As System.IO.StreamReader
        Dim frmMain As SecurityUpdateTool.frmMain


        ' The status of the format call is overwritten by the initialize call, and only a positive
        ' result from initialize is treated as a driver problem.
        StVal = Superpro.RNBOsproFormatPacket(Superpro.packet, &H1010)
        StVal = Superpro.RNBOsproInitialize(Superpro.packet)


        If StVal > 0 Then
            Call MsgBox("センチネルドライバが正しくインストールされていません。セットアップを再度実行してください。", _
                        MsgBoxStyle.Critical, _
                        "Security Update Tool for Spirit2017")
            End
        End If

        StVal = Superpro.RNBOsproSetContactServer(Superpro.packet, "no-net")

        DevID = &HA00A 'Provide user ID value for DevID.

        ' A nonzero status here means no unit was found, and control falls through to ReadFailed.
        StVal = Superpro.RNBOsproFindFirstUnit(Superpro.packet, DevID)

        If StVal = SP_SUCCESS Then ' Sentinel SuperPro key is present.
' Each unit found is checked by isSuite and then by cell 8. A unit whose cell 8 holds &H4D57 is
' skipped with FindNextUnit, and running out of units goes to ReadFailed.
FindNext:
            'M-Draf Suiteのセキュリティがついている場合の処理
            If isSuite() = -1 Then
                GoTo ReadFailed
            End If


            Addr = 8
            StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
            If StVal <> SP_SUCCESS Then
                GoTo ReadFailed
            End If

            If Data1 = &H4D57 Then
                StVal = Superpro.RNBOsproFindNextUnit(Superpro.packet)
                If StVal = SP_SUCCESS Then
                    GoTo FindNext
                Else
                    GoTo ReadFailed
                End If
            End If

            ' Zero or a negative value in cell 8 ends the process, so the Exit Sub after End is
            ' never reached.
            If Data1 < 1 Then
                Call MsgBox("Spirit2010～　のセキュリティが見つかりません。" & vbCrLf & _
                            "正しいセキュリティを接続して本プログラムを再起動して下さい。", _
                             MsgBoxStyle.Information, _
                             "Security Update Tool for Spirit2017")
                End
                Exit Sub
            End If

            ' Only cell 8 values from 1 to 7 go on; a value of 8 or more shows a message and ends.
            If Data1 < 8 Then
                Dim num As String
                ' The statuses of these two reads are not checked, and only the cell 54 value is
                ' used below.
                Addr = 54
                StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
                Addr = 55
                StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data2)

                ' Button1_Click writes the current year to cell 54. A zero here returns and leaves
                ' this form open for manual entry, while a nonzero value leads to the
                ' saved-request path.
                If Data1 = 0 Then
                    'M-Dscの場合
                    Exit Sub
                End If

                Addr = 38
                StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
                Addr = 39
                StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data2)

                ' Pads the value from cell 38 to four digits, so 42 becomes "0042" and
                ' m_NewSerialNo becomes "MSS17U0042". Values of 1000 or more keep all their
                ' digits.
                If Data1 < 10 Then
                    num = "000" & Trim(Str(Data1))
                ElseIf Data1 < 100 Then
                    num = "00" & Trim(Str(Data1))
                ElseIf Data1 < 1000 Then
                    num = "0" & Trim(Str(Data1))
                Else
                    num = Trim(Str(Data1))
                End If

                m_NewSerialNo = "MSS17U" & num
                frmMain = New SecurityUpdateTool.frmMain
                Try
                    ' The file sits in the temp folder and is named after the serial. Its layout
                    ' is three skipped lines, then pairs of a skipped line and a value line in the
                    ' order read here. A missing file or any other exception shows the mismatch
                    ' message and ends the process.
                    objReader = My.Computer.FileSystem.OpenTextFileReader(System.IO.Path.GetTempPath & m_NewSerialNo & ".dat")
                    objReader.ReadLine()
                    objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtRequestCode.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.lblNewSerialNo.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.lblOldSerialNo.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtCompanyName.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtPostName.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtUserName.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtZipCode.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtAddress.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtTel.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtFax.Text = objReader.ReadLine()
                    objReader.ReadLine()
                    frmMain.txtEmail.Text = objReader.ReadLine()
                    objReader.Close()
                Catch ex As Exception
                    Call MsgBox("セキュリティとシリアル番号が合致しません。" & vbCrLf & _
                             "正しいセキュリティを接続して本プログラムを再起動して下さい。", _
                              MsgBoxStyle.Critical, _
                              "Security Update Tool for Spirit2017")
                    End
                End Try
                ' The contact fields and the fax and email buttons are disabled, and only the
                ' activation controls stay enabled. The process ends once the dialog closes, and
                ' nothing is written to the key on this path.
                frmMain.btnEmail.Enabled = False
                frmMain.btnFax.Enabled = False
                frmMain.btnActivate.Enabled = True
                frmMain.txtCompanyName.Enabled = False
                frmMain.txtPostName.Enabled = False
                frmMain.txtUserName.Enabled = False
                frmMain.txtZipCode.Enabled = False
                frmMain.txtAddress.Enabled = False
                frmMain.txtTel.Enabled = False
                frmMain.txtFax.Enabled = False
                frmMain.txtEmail.Enabled = False
                frmMain.txtActivate.Enabled = True
                frmMain.lblCompanyName.Enabled = False
                frmMain.lblPostName.Enabled = False
                frmMain.lblUserName.Enabled = False
                frmMain.lblZipCode.Enabled = False
                frmMain.lblAddress.Enabled = False
                frmMain.lblTel.Enabled = False
                frmMain.lblFax.Enabled = False
                frmMain.lblEmail.Enabled = False
                frmMain.lblActivate.Enabled = True
                frmMain.ShowDialog()
                End
            Else
                Call MsgBox("このセキュリティはSpirit2017用です。", _
                        MsgBoxStyle.Information, _
                        "Security Update Tool for Spirit2017")
                End
            End If
            Exit Sub
        End If

' Reached when no unit is found, when a read fails, or when every unit was skipped.
ReadFailed:
        ' Sentinel SuperPro key is not present or could not be read.
        Call MsgBox("セキュリティが正常に読めません。" & vbCrLf & _
                    "正しいセキュリティを接続して本プログラムを再起動して下さい。", _
                     MsgBoxStyle.Critical, _
                     "Security Update Tool for Spirit2017")
        End
    End Sub
    ''' <summary>
    ''' Returns False for an empty string, otherwise checks each character against [0-9], so "0123"
    ''' gives True and "12a4" gives False.
    ''' </summary>
    Private Function IsDigit(ByVal Value As String) As Boolean
        If Len(Value) = 0 Then Return False

        Dim i As Long
        For i = 1 To Len(Value)
            If Not (Mid(Value, i, 1) Like "[0-9]") Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns False for an empty string, otherwise requires every character to match a digit,
    ''' lower-case or upper-case range.
    ''' </summary>
    Private Function IsAlNum(ByVal Value As String) As Boolean
        If Len(Value) = 0 Then Return False

        Dim i As Long
        Dim c As String
        For i = 1 To Len(Value)
            c = Mid(Value, i, 1)
            If Not c Like "[0-9]" And Not c Like "[a-z]" And Not c Like "[A-Z]" Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The checks run in order and stop at the first failure, clearing only the offending box.
        If txtNewSerialNo.Text.Length <> 4 Then
            Call MsgBox("新シリアル番号は必ず4桁の数字を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtNewSerialNo.Text = ""
            Exit Sub
        End If

        If IsDigit(txtNewSerialNo.Text) = False Then
            Call MsgBox("新シリアル番号は必ず4桁の数字を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtNewSerialNo.Text = ""
            Exit Sub
        End If

        If txtOldSerialNo.Text.Length <> 10 Then
            Call MsgBox("旧シリアル番号は必ず10桁の英数字を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtOldSerialNo.Text = ""
            Exit Sub
        End If

        ' The first six characters must be letters or digits and the last four must be digits. For
        ' example "MAB15U0042" passes, because "MAB15U" is alphanumeric and "0042" is all digits.
        If IsAlNum(txtOldSerialNo.Text.Substring(0, 6)) = False Or IsDigit(txtOldSerialNo.Text.Substring(6, 4)) = False Then
            Call MsgBox("旧シリアル番号は必ず10桁の英数字を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtOldSerialNo.Text = ""
            Exit Sub
        End If

        If txtOldSerialNo.Text.Substring(0, 1) <> "M" Then
            Call MsgBox("正しい旧シリアル番号を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtOldSerialNo.Text = ""
            Exit Sub
        End If

        ' The And chain rejects the entry only when characters 3 to 5 differ from all seven listed
        ' values; in "MAB15U0042" they are "15U", which passes.
        If txtOldSerialNo.Text.Substring(3, 3) <> "10U" And txtOldSerialNo.Text.Substring(3, 3) <> "11U" And txtOldSerialNo.Text.Substring(3, 3) <> "12U" And txtOldSerialNo.Text.Substring(3, 3) <> "13U" And txtOldSerialNo.Text.Substring(3, 3) <> "14U" And txtOldSerialNo.Text.Substring(3, 3) <> "15U" And txtOldSerialNo.Text.Substring(3, 3) <> "16U" Then
            Call MsgBox("正しい旧シリアル番号を入力して下さい。", _
                         MsgBoxStyle.Critical, _
                         "Security Update Tool for Spirit2017")
            txtOldSerialNo.Text = ""
            Exit Sub
        End If

        m_NewSerialNo = "MSS17U" & txtNewSerialNo.Text
        m_OldSerialNo = txtOldSerialNo.Text
        Me.Hide()

        Dim newstr As String
        Dim encodebyte() As Byte

        Dim inbufstr As String
        Dim ReqCode As String

        Dim frmMain As New SecurityUpdateTool.frmMain
        frmMain.lblNewSerialNo.Text = m_NewSerialNo
        frmMain.lblOldSerialNo.Text = m_OldSerialNo

        Dim rndnum As Integer
        Dim rndstr As String

        Dim rndbytes(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(rndbytes)
        End Using
        ' The four random bytes become a UInt32, and taking it modulo 9999 plus one gives 1 to
        ' 9999. For example, a remainder of 6 gives 7, which is padded to "0007" below.
        rndnum = CInt(System.BitConverter.ToUInt32(rndbytes, 0) Mod 9999UI) + 1
        If rndnum < 10 Then
            rndstr = "000" & Trim(Str(rndnum))
        ElseIf rndnum < 100 Then
            rndstr = "00" & Trim(Str(rndnum))
        ElseIf rndnum < 1000 Then
            rndstr = "0" & Trim(Str(rndnum))
        Else
            rndstr = Trim(Str(rndnum))
        End If

        ' The new serial and the padded random number are placed between fixed text. The result is
        ' encoded with code page 932, converted to Base64, and then encoded and converted to
        ' Base64 a second time. The 24 ASCII characters become 24 bytes and then 32 Base64
        ' characters, and the second pass gives a 44-character ReqCode.
        newstr = "Kenta" & txtNewSerialNo.Text & "Mirai" & rndstr & "Hinata"

        ReDim encodebyte(newstr.Length - 1)
        encodebyte = System.Text.Encoding.GetEncoding(932).GetBytes(newstr)
        inbufstr = System.Convert.ToBase64String(encodebyte)
        ReDim encodebyte(inbufstr.Length - 1)
        encodebyte = System.Text.Encoding.GetEncoding(932).GetBytes(inbufstr)
        ReqCode = System.Convert.ToBase64String(encodebyte)
        frmMain.txtRequestCode.Text = ReqCode

        frmMain.ShowDialog()

        ' The key is written only when frmMain sets m_flag to True. Otherwise the method goes
        ' straight to closing the form.
        If frmMain.m_flag = True Then
            ' Format packet.
            StVal = Superpro.RNBOsproFormatPacket(Superpro.packet, &H1010)

            ' Initialize packet.
            StVal = Superpro.RNBOsproInitialize(Superpro.packet)

            If StVal > 0 Then
                Call MsgBox("センチネルドライバが正しくインストールされていません。セットアップを再度実行してください。", _
                            MsgBoxStyle.Critical, _
                            "Security Update Tool for Spirit2017")
                End
            End If

            ' Set contact server for no network status.
            StVal = Superpro.RNBOsproSetContactServer(Superpro.packet, "no-net")

            ' Provide user ID value for DevID.
            DevID = &HA00A

            ' Search for first SuperPro key with matching DevID on parallel or USB port.
            StVal = Superpro.RNBOsproFindFirstUnit(Superpro.packet, DevID)

            ' Passes over the keys that Load passes over, so the words go to the key it selected.
            Addr = 8
            Do While StVal = SP_SUCCESS
                StVal = Superpro.RNBOsproRead(Superpro.packet, Addr, Data1)
                If StVal <> SP_SUCCESS Or Data1 <> &H4D57 Then Exit Do
                StVal = Superpro.RNBOsproFindNextUnit(Superpro.packet)
            Loop
            ' A failed read, or running out of units, both leave StVal nonzero here.
            If StVal <> SP_SUCCESS Then
                Call MsgBox("セキュリティが正常に読めません。" & vbCrLf & _
                            "正しいセキュリティを接続して本プログラムを再起動して下さい。", _
                             MsgBoxStyle.Critical, _
                             "Security Update Tool for Spirit2017")
                End
            End If

            Dim dt As String
            ' Cell 54 gets the year. Cell 55 gets the last four characters of the yyyyMMdd string,
            ' month and day, as an integer, so "0305" becomes 305.
            dt = Format(Now, "yyyyMMdd")
            Data1 = DateTime.Now.Year
            Data2 = CInt(dt.Substring(Len(dt) - 4, 4))

            Addr = 54
            ' The four writes use the same write password and run in the order 54, 55, 38, 39. A
            ' failure shows its step number and ends, leaving the later cells unwritten.
            StVal = Superpro.RNBOsproWrite(Superpro.packet, &H5D0E, Addr, Data1, 0)
            If StVal <> SP_SUCCESS Then
                Call MsgBox("セキュリティへの書込みに失敗しました。 1/4 (" & Str(StVal) & ")", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")
                End
            End If

            Addr = 55
            StVal = Superpro.RNBOsproWrite(Superpro.packet, &H5D0E, Addr, Data2, 0)
            If StVal <> SP_SUCCESS Then
                Call MsgBox("セキュリティへの書込みに失敗しました。 2/4 (" & Str(StVal) & ")", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")
                End
            End If


            Addr = 38
            ' Stores the new serial as a number, so "0042" becomes 42, which Load pads back to
            ' "0042".
            StVal = Superpro.RNBOsproWrite(Superpro.packet, &H5D0E, Addr, CInt(txtNewSerialNo.Text), 0)
            If StVal <> SP_SUCCESS Then
                Call MsgBox("セキュリティへの書込みに失敗しました。 3/4 (" & Str(StVal) & ")", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")
                End
            End If

            Addr = 39
            ' Stores the same random number that was built into the request code.
            StVal = Superpro.RNBOsproWrite(Superpro.packet, &H5D0E, Addr, rndnum, 0)
            If StVal <> SP_SUCCESS Then
                Call MsgBox("セキュリティへの書込みに失敗しました。 4/4 (" & Str(StVal) & ")", MsgBoxStyle.Information, "Security Update Tool for Spirit2017")
                End
            End If
        End If

        ' Runs whether or not the key was written.
        Me.Close()


    End Sub
End Class
