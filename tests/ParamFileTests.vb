''' <summary>
''' Loads and saves parameter files through FrmUprm.LoadPrmFile and SavePrmFile, using files built
''' byte by byte in the temp folder. It checks where each value lands in ViewPrmUser, ViewLinkUnit,
''' ViewPrmSys and ViewMotorPrm. The files are .s3pm of 857 or 385 Int64 values, .prm of 110 Int32
''' values, and .s3mt of UInt16 motor tables. Forms opened by a load or save are answered in order
''' by the handlers passed to Modals or WithModal. A FileShare.None lock makes a load or save fail,
''' so the tests can check that views and the write button stay as they were.
''' </summary>
Public Class ParamFileTests
    ''' <summary>
    ''' Each call gets a new path from a 32-digit GUID, and the writer is disposed before the path
    ''' is returned. The file is then closed both for the loader and for the locks taken later.
    ''' </summary>
    Private Shared Function TempFile(ByVal ext As String, ByVal write As Action(Of BinaryWriter)) As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "si3test-" & Guid.NewGuid().ToString("N") & ext)
        Using w As New BinaryWriter(File.Create(p))
            write(w)
        End Using
        Return p
    End Function

    ''' <summary>
    ''' Writes n Int64 zeros, with each index, value pair set. BinaryWriter writes them
    ''' little-endian at 8 bytes each, so index i starts at byte 8 × i.
    ''' </summary>
    Private Shared Function Longs(ByVal n As Integer, ByVal ParamArray pairs As Long()) As String
        Dim v(n - 1) As Long
        For k As Integer = 0 To pairs.Length - 1 Step 2
            v(CInt(pairs(k))) = pairs(k + 1)
        Next
        Return TempFile(".s3pm", Sub(w) Array.ForEach(v, Sub(x) w.Write(x)))
    End Function

    <Fact>
    Public Sub S3pmFileGivesBackItsValues()
        Ui(Sub()
               Screens()
               FrmUprm.BtnWriteServo.Enabled = False
               ' Index 100 × category + row holds a user parameter, like the name keys 100 *
               ' nCategory + cntPrm: 223 is category 2 row 23, and 447 is category 4 row 47. Link
               ' units start at 500 (503 is unit 3), and system parameters start at 600 (605 is 5,
               ' 823 is 223).
               Dim p As String = Longs(857, 0, &H80000001L, 4, &HFFFFFFFEL, 6, &HABCL, 223, 9, 447, 11, 503, &H1234, 600, 1, 605, &HABCD, 823, 65535)
               Modals(Sub() Assert.True(FrmUprm.LoadPrmFile(p, 2)))
               Assert.Equal(&H80000001UI, ViewPrmUser(0, 0))
               ' Row 4 shows FFFFFFFE as signed decimal, -2, while row 6 shows its value in hex,
               ' so the text form depends on the row.
               Assert.Equal("-2", PrmInit.TxtBoxPrm(0, 4).Text)
               Assert.Equal("ABC", PrmInit.TxtBoxPrm(0, 6).Text)
               Assert.Equal(9UI, ViewPrmUser(2, 23))
               Assert.Equal(11UI, ViewPrmUser(4, 47))
               Assert.Equal(&H1234US, ViewLinkUnit(3))
               ' System values 1 to 4 come from file indices 601 to 604, which were left 0.
               Assert.Equal(New UShort() {1, 0, 0, 0, 0, &HABCD}, ViewPrmSys.Take(6).ToArray())
               Assert.Equal(65535US, ViewPrmSys(223))
               ' The system screen's grids get the loaded values too: row k holds parameter k or
               ' link unit k.
               Assert.Equal(&HABCD, CInt(FrmSprm.GridViewSystem.Rows(5).Cells(FrmSprm.ValueSystemPrm1.Index).Value))
               Assert.Equal(&H1234, CInt(FrmSprm.GridViewLinkUnit.Rows(3).Cells(FrmSprm.ValueLinkUnit1.Index).Value))
               ' A good load enables the write button. It is disabled again here so the check
               ' below can see a failed load leave it off.
               Assert.True(FrmUprm.BtnWriteServo.Enabled)
               FrmUprm.BtnWriteServo.Enabled = False
               ' Under the FileShare.None lock, the load returns False once the form it opens is
               ' closed, and the values read before are kept.
               Using lock As New FileStream(p, FileMode.Open, FileAccess.Read, FileShare.None)
                   Modals(Sub() Assert.False(FrmUprm.LoadPrmFile(p, 2)), Sub(f) f.Close())
               End Using
               Assert.Equal(&H80000001UI, ViewPrmUser(0, 0))
               Assert.False(FrmUprm.BtnWriteServo.Enabled)
               File.Delete(p)
           End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheViewsAndAFailedWriteIsShown()
        Ui(Sub()
               Screens()
               Dim p As String = Path.Combine(Path.GetTempPath(), "si3test-" & Guid.NewGuid().ToString("N") & ".s3pm")
               ' Category 1 row 2 is file index 102, and system parameter 3 is index 603; those
               ' are the byte offsets checked below.
               ViewPrmUser(1, 2) = 77
               ViewPrmSys(3) = 9
               ' Clicked once the timer's tick is over, so that the dialogs it opens are seen too.
               Dim saveAs As Action(Of Form) = Sub(f) f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
               Dim result As DialogResult
               FrmUprm.SaveFileDialog1.FileName = p
               Modals(Sub() result = FrmUprm.SavePrmFile(), saveAs)
               Assert.Equal(DialogResult.OK, result)
               Dim saved As Byte() = File.ReadAllBytes(p)
               ' 857 values of 8 bytes each: this save writes the full layout, 6856 bytes.
               Assert.Equal(857 * 8, saved.Length)
               Assert.Equal(77L, BitConverter.ToInt64(saved, 102 * 8))
               Assert.Equal(9L, BitConverter.ToInt64(saved, 603 * 8))
               ' The file is there, so the dialog asks to overwrite it, then the failed write is told.
               Dim told As Boolean = False
               Using lock As New FileStream(p, FileMode.Open, FileAccess.Read, FileShare.None)
                   ' Although both the save dialog and the overwrite question are accepted, the
                   ' locked file makes SavePrmFile return Cancel.
                   Modals(Sub() result = FrmUprm.SavePrmFile(), saveAs, saveAs, Sub(f)
                                                                                told = True
                                                                                f.Close()
                                                                            End Sub)
               End Using
               Assert.Equal(DialogResult.Cancel, result)
               Assert.True(told)
               File.Delete(p)
           End Sub)
    End Sub

    <Fact>
    Public Sub PrototypeFileLandsItsBlocks()
        Ui(Sub()
               Screens()
               ' 385 Longs: blocks of 21, 27, 20, 16, 36, 40 and 224, each value its own index + 1.
               Dim p As String = TempFile(".s3pm", Sub(w)
                                                       For j As Long = 1 To 385
                                                           w.Write(j)
                                                       Next
                                                   End Sub)
               ' 385 × 8 = 3080 bytes. Its blocks fill category 0 rows 0 to 20, then categories 1
               ' to 4, 40 link units and 224 system values, in that order.
               Assert.Equal(3080L, New FileInfo(p).Length)
               ' Row 22 lies past category 0's block of 21, so the 5 set here must come back as 0:
               ' the load clears what the file does not hold.
               ViewPrmUser(0, 22) = 5
               Modals(Sub() Assert.True(FrmUprm.LoadPrmFile(p, 2)))
               Assert.Equal(1UI, ViewPrmUser(0, 0))
               Assert.Equal(21UI, ViewPrmUser(0, 20))
               Assert.Equal(0UI, ViewPrmUser(0, 22))
               ' Each block starts one past the end of the last. 21 values before category 1 give
               ' 22, +27 gives 49, +20 gives 69, +16 gives 85, and category 4 row 35 is 85 + 35 =
               ' 120.
               Assert.Equal(22UI, ViewPrmUser(1, 0))
               Assert.Equal(49UI, ViewPrmUser(2, 0))
               Assert.Equal(69UI, ViewPrmUser(3, 0))
               Assert.Equal(85UI, ViewPrmUser(4, 0))
               Assert.Equal(120UI, ViewPrmUser(4, 35))
               Assert.Equal(0UI, ViewPrmUser(4, 36))
               ' Link units follow the 120 user values and hold 121 to 160; system values follow
               ' those and hold 161 to 384.
               Assert.Equal(121US, ViewLinkUnit(0))
               Assert.Equal(160US, ViewLinkUnit(39))
               Assert.Equal(0US, ViewLinkUnit(40))
               Assert.Equal(161US, ViewPrmSys(0))
               Assert.Equal(384US, ViewPrmSys(223))
               File.Delete(p)
           End Sub)
    End Sub

    ''' <summary>
    ''' 110 Int32 values, 440 bytes, all zero except the index, value pairs given.
    ''' </summary>
    Private Shared Function OldPrm(ByVal ParamArray pairs As Integer()) As String
        Dim v(109) As Integer
        For k As Integer = 0 To pairs.Length - 1 Step 2
            v(pairs(k)) = pairs(k + 1)
        Next
        Return TempFile(".prm", Sub(w) Array.ForEach(v, Sub(x) w.Write(x)))
    End Function

    <Fact>
    Public Sub OldPrmAsksDriverAndMotorAndConverts()
        Ui(Sub()
               Screens()
               ' FlgINF is 0, so the drive's type is unknown and the load asks for it.
               StsSerial = New DriverInfo
               ' slot 2 -> 3, slot 3 -> 2 (x10000): 40000 : 30000 reduces to 4 : 3. Slot 18 -> 0 and
               ' 309, slot 17 -> 412 (resolutions), slots 33, 70, 71 Trq, 60 Bit4, 63 Bit3, 1 none.
               Dim p As String = OldPrm(2, 30000, 3, 4, 18, 800, 17, 400, 33, 0, 70, 150, 71, 250, 60, &H4030201, 63, &H30201, 1, 99, 4, 7, 80, 5)
               ViewPrmUser(0, 0) = 4242
               ' Closing the first form aborts the load: it returns False and ViewPrmUser(0, 0)
               ' keeps 4242.
               Modals(Sub() Assert.False(FrmUprm.LoadPrmFile(p, 2)), Sub(f) f.Close())
               Assert.Equal(4242UI, ViewPrmUser(0, 0))

               Dim seen As New List(Of String)
               ' DriverTypeSelect comes first and MotorTypeSelect second. Si-05DT and list entry 2
               ' are chosen.
               Modals(Sub() Assert.True(FrmUprm.LoadPrmFile(p, 2)),
                      Sub(f)
                          seen.Add(f.GetType().Name)
                          CType(f, DriverTypeSelect).RadioBtn05DT.Checked = True
                          CType(f, DriverTypeSelect).BtnOK.PerformClick()
                      End Sub,
                      Sub(f)
                          seen.Add(f.GetType().Name)
                          CType(f, MotorTypeSelect).LstMotor.SelectedIndex = 2   ' motor 3, 2000 pulse/rev
                          CType(f, MotorTypeSelect).BtnOK.PerformClick()
                      End Sub)
               Assert.Equal({"DriverTypeSelect", "MotorTypeSelect"}, seen)
               ' src(80) = 5: MaxEnc 800, so x 2000/800.
               Assert.Equal(2000UI, ViewPrmUser(0, 0))
               ' Slot 18's 800 lands twice: as is at (3, 9), and times 2000/800 at (0, 0). Slot
               ' 17's 400 becomes 400 × 2000 / 800 = 1000 at (4, 12).
               Assert.Equal(800UI, ViewPrmUser(3, 9))
               Assert.Equal(1000UI, ViewPrmUser(4, 12))
               Assert.Equal(5000UI, ViewPrmUser(4, 4))     ' Si-05DT default 2000, rescaled
               Assert.Equal(4UI, ViewPrmUser(0, 2))
               Assert.Equal(3UI, ViewPrmUser(0, 3))
               Assert.Equal(7UI, ViewPrmUser(4, 1))
               Assert.Equal(1UI, ViewPrmUser(4, 0))
               Assert.Equal(2000UI, ViewPrmUser(3, 6))
               Assert.Equal(1500UI, ViewPrmUser(2, 2))
               Assert.Equal(2000UI, ViewPrmUser(2, 3))
               ' Slot 60's 04030201 is split into its bytes, lowest first, one to each of rows 8
               ' to 11. Slot 63's 030201 fills rows 13 to 15 the same way.
               Assert.Equal({1UI, 2UI, 3UI, 4UI}, {ViewPrmUser(0, 8), ViewPrmUser(0, 9), ViewPrmUser(0, 10), ViewPrmUser(0, 11)})
               Assert.Equal({1UI, 2UI, 3UI}, {ViewPrmUser(0, 13), ViewPrmUser(0, 14), ViewPrmUser(0, 15)})

               ' With the drive's type known no driver dialog: 200000 : 7 is divided by 4 to fit 16 bits.
               StsSerial.FlgINF = 1
               ' Slot 3 gives 20 × 10000 = 200000 against slot 2's 7. 200000 / 4 = 50000 fits 16
               ' bits where 200000 / 2 = 100000 would not, and 7 / 4 = 1.75 is stored as 2.
               Dim big As String = OldPrm(2, 7, 3, 20)
               ' Even with MotorTypeSelect cancelled, this load returns True.
               Modals(Sub() Assert.True(FrmUprm.LoadPrmFile(big, 2)), Sub(f) f.Close(), Sub(f) CType(f, MotorTypeSelect).BtnCancel.PerformClick())
               Assert.Equal({50000UI, 2UI}, {ViewPrmUser(0, 2), ViewPrmUser(0, 3)})
               ' The locked .prm gives False, and (0, 2) keeps the 50000 from the load before.
               Using lock As New FileStream(p, FileMode.Open, FileAccess.Read, FileShare.None)
                   Modals(Sub() Assert.False(FrmUprm.LoadPrmFile(p, 2)), Sub(f) f.Close())
               End Using
               Assert.Equal(50000UI, ViewPrmUser(0, 2))
               ' Reset so that the FlgINF of 1 set above does not carry into later tests.
               StsSerial = New DriverInfo
               File.Delete(big)
               File.Delete(p)
           End Sub)
    End Sub

    <Fact>
    Public Sub S3mtFileGoesToTheMotorTables()
        Ui(Sub()
               Screens()
               Dim p As String = TempFile(".s3mt", Sub(w)
                                                       ' Word k of the file holds k + 1, so table t word w
                                                       ' holds t × 128 + w + 1. Table 1 word 0 is 129, and
                                                       ' table 19 word 127 is 19 × 128 + 128 = 2560.
                                                       For k As Integer = 0 To NUM_MTBLS * SIZE_PRM_MTBL - 1
                                                           w.Write(CUShort(k + 1))
                                                       Next
                                                   End Sub)
               ViewPrmUser(0, 0) = 4242
               PrmMotor_Read_Already = False
               Modals(Sub() Assert.True(FrmUprm.LoadPrmFile(p, 2)))
               Assert.True(PrmMotor_Read_Already)
               Assert.Equal(1US, ViewMotorPrm(0, 0))
               Assert.Equal(129US, ViewMotorPrm(1, 0))
               Assert.Equal(2560US, ViewMotorPrm(19, 127))
               ' The motor grid shows table 1 word 0, which is 129, in hex as 81 at row 0, column
               ' 1.
               Assert.Equal("81", CStr(FrmMprm.GridViewMotor.Rows(0).Cells(1).Value))
               ' A motor table file marks the motor parameters as read and leaves user parameters
               ' alone.
               Assert.Equal(4242UI, ViewPrmUser(0, 0))
               File.Delete(p)
           End Sub)
    End Sub

    <Fact>
    Public Sub SystemValueOutside16BitsWarnsAndFails()
        Ui(Sub()
               Screens()
               FrmUprm.BtnWriteServo.Enabled = False
               ' Index 605 is system parameter 5, and 70000 is over 65535, the largest 16-bit
               ' value.
               Dim p As String = Longs(857, 605, 70000)
               Dim result As Boolean = True
               Dim shown As String = Nothing
               WithModal(Sub() result = FrmUprm.LoadPrmFile(p, 2), Sub(f)
                                                                      shown = f.Text
                                                                      f.Close()
                                                                  End Sub)
               Assert.False(result)
               ' The warning's caption is the FileMsg text of index 1. The load gives False and
               ' leaves the write button off.
               Assert.Equal(GetStr("FileMsg", 1 + Lang_Offset), shown)
               Assert.False(FrmUprm.BtnWriteServo.Enabled)
               File.Delete(p)
           End Sub)
    End Sub
End Class
