''' <summary>
''' Checks the user parameter screen by calling its own event handlers. The helpers show the form
''' and imitate typing: they set a row's text and call the Leave handler directly, because no real
''' focus change takes place. The tests then compare the per-category tables in PrmInit, the
''' ViewPrmUser store and the boxes mirrored in the command window. Every body runs through Ui, so
''' the forms and their handlers live on one message-loop thread. Each test opens the screen before
''' it touches any table.
''' </summary>
Friend Module PrmScreen
    ''' <summary>
    ''' Opens the parameter screen (its first Load builds the tables) and shows it in front.
    ''' </summary>
    Friend Sub OpenScreen()
        FrmUprm.Show()
        FrmUprm.Visible = True
        FrmUprm.Activate()
    End Sub

    ''' <summary>
    ''' Types text into a row and leaves it, as the user does.
    ''' </summary>
    Friend Sub TypeRow(ByVal cat As Integer, ByVal row As Integer, ByVal text As String)
        PrmInit.TxtBoxPrm(cat, row).Text = text
        ' Calling Leave is what commits the text: the tests below expect it to parse, clamp, store
        ' into ViewPrmUser and redraw the row.
        FrmUprm.TxtBoxPrm_Leave(PrmInit.TxtBoxPrm(cat, row), EventArgs.Empty)
    End Sub
End Module

Public Class PrmUserTests
    <Fact>
    Public Sub ScreenBuildsNamedTablesAndTakesAValue()
        Ui(Sub()
               OpenScreen()
               ' These are the row counts of categories 0 to 4. The last index of each must sit in
               ' that category's table and the next index must be Nothing, e.g. category 0 ends at
               ' row 23 while category 4 reaches 47.
               Dim rows() As Integer = {24, 32, 24, 24, 48}
               For c As Integer = 0 To 4
                   Assert.Same(PrmInit.TableLayOutPrm(c), PrmInit.TxtBoxPrm(c, rows(c) - 1).Parent)
                   Assert.Null(PrmInit.TxtBoxPrm(c, rows(c)))
               Next
               Assert.Equal("モータエンコーダ分解能", PrmInit.LblPrmName(0, 0).Text)
               Assert.Equal("pulse/rev", PrmInit.LblPrmUnit(0, 0).Text)
               Assert.Equal("---", PrmInit.LblPrmName(0, 1).Text)

               FrmUprm.RB_DecJog.PerformClick()
               ' After its radio button, only category 3's panel is visible, so switching category
               ' hides the other four panels.
               Assert.Equal({False, False, False, True, False}, PrmInit.PnlPrm.Take(5).Select(Function(p) p.Visible).ToArray())
               ' Row (3,10) holds the jog speed; its stored value is mirrored into the command
               ' window's jog speed box.
               TypeRow(3, 10, "1500")
               Assert.Equal(1500UI, ViewPrmUser(3, 10))
               Assert.Equal("1500", FrmCommand.txtJogPrm_V.Text)
               FrmUprm.RB_Kihon.PerformClick()
               Assert.True(PrmInit.PnlPrm(0).Visible)
               Assert.False(PrmInit.PnlPrm(3).Visible)
           End Sub)
    End Sub

    ''' <summary>
    ''' Cases by row kind. Unsigned rows clamp to 0..4294967295. Signed rows keep -7 as two's
    ''' complement FFFFFFF9 and clamp at -2147483648. Hex rows clamp to their digit count: 1FF
    ''' becomes FF in a two-digit row and 1FFFFFFFF becomes FFFFFFFF. Text that does not parse
    ''' becomes 0.
    ''' </summary>
    <Theory>
    <InlineData(0, 0, "5000000000", "4294967295", 4294967295L)>
    <InlineData(0, 1, "-5", "0", 0L)>
    <InlineData(0, 4, "-7", "-7", &HFFFFFFF9L)>
    <InlineData(4, 30, "-2147483649", "-2147483648", &H80000000L)>
    <InlineData(1, 3, "abc", "0", 0L)>
    <InlineData(0, 8, "1FF", "FF", 255L)>
    <InlineData(2, 13, "zz", "0", 0L)>
    <InlineData(4, 13, "1FFFFFFFF", "FFFFFFFF", 4294967295L)>
    Public Sub LeavingARowClampsStoresAndRedraws(ByVal cat As Integer, ByVal row As Integer, ByVal typed As String, ByVal shown As String, ByVal stored As Long)
        Ui(Sub()
               OpenScreen()
               ' Typing 1 first leaves a non-zero stored value, so an expected 0 proves the bad
               ' input was written as 0 and not skipped.
               TypeRow(cat, row, "1")
               TypeRow(cat, row, typed)
               Assert.Equal(shown, PrmInit.TxtBoxPrm(cat, row).Text)
               Assert.Equal(stored, CLng(ViewPrmUser(cat, row)))
           End Sub)
    End Sub

    <Fact>
    Public Sub LeavingARowRedrawsItsCategoryFromTheStoredValues()
        Ui(Sub()
               OpenScreen()
               ' These values go straight into the store and bypass the boxes. Leaving row (0,0)
               ' must redraw the whole category, so row 10 shows two-digit hex 0A and row 17 shows
               ' 1234.
               ViewPrmUser(0, 10) = &HAUI
               ViewPrmUser(0, 17) = &H1234UI
               TypeRow(0, 0, "4000")
               Assert.Equal({"4000", "0A", "1234"}, {PrmInit.TxtBoxPrm(0, 0).Text, PrmInit.TxtBoxPrm(0, 10).Text, PrmInit.TxtBoxPrm(0, 17).Text})
           End Sub)
    End Sub

    ''' <summary>
    ''' (0,23) is the last row of category 0, so Return goes to (1,0). Down from (4,47) wraps to
    ''' (0,0) and Up from (0,0) wraps to (4,47). Left does not move at all.
    ''' </summary>
    <Theory>
    <InlineData(0, 23, Keys.Return, 1, 0)>
    <InlineData(4, 47, Keys.Down, 0, 0)>
    <InlineData(1, 0, Keys.Up, 0, 23)>
    <InlineData(0, 0, Keys.Up, 4, 47)>
    <InlineData(0, 9, Keys.Up, 0, 8)>
    <InlineData(0, 8, Keys.Left, 0, 8)>
    Public Sub ArrowKeysMoveBetweenRowsAndWrapAcrossCategories(ByVal cat As Integer, ByVal row As Integer, ByVal key As Keys, ByVal toCat As Integer, ByVal toRow As Integer)
        Ui(Sub()
               OpenScreen()
               Dim rb() As RadioButton = {FrmUprm.RB_Kihon, FrmUprm.RB_Servo, FrmUprm.RB_Trq, FrmUprm.RB_DecJog, FrmUprm.RB_Other}
               rb(cat).PerformClick()
               PrmInit.TxtBoxPrm(cat, row).Focus()
               FrmUprm.TxtBoxPrm_Enter(PrmInit.TxtBoxPrm(cat, row), EventArgs.Empty)
               FrmUprm.TxtBoxPrm_KeyDown(PrmInit.TxtBoxPrm(cat, row), New KeyEventArgs(key))
               ' The key comes up on the box that has the focus by then.
               FrmUprm.TxtBoxPrm_KeyUp(FrmUprm.ActiveControl, New KeyEventArgs(key))
               Assert.True(PrmInit.PnlPrm(toCat).Visible)
               Assert.True(rb(toCat).Checked)
               ' The starting category's panel stays visible only when the move stayed inside that
               ' category.
               Assert.Equal(toCat = cat, PrmInit.PnlPrm(cat).Visible)
               Assert.Same(PrmInit.TxtBoxPrm(toCat, toRow), FrmUprm.ActiveControl)
               ' The detail key is 10000 + category*100 + row, e.g. (4,47) gives 10447; a key with
               ' no entry shows empty text.
               Assert.Equal(If(GetStr("PrmDetailN", toCat * 100 + toRow + 10000), ""), FrmUprm.TxtDetail.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub EnteringARowShowsItsDetailAndARowWithoutDataShowsNone()
        Ui(Sub()
               OpenScreen()
               FrmUprm.TxtBoxPrm_Enter(PrmInit.TxtBoxPrm(4, 13), EventArgs.Empty)
               Assert.Equal("ビットが1のアラームを検出しません。", FrmUprm.TxtDetail.Text)
               FrmUprm.TxtBoxPrm_Enter(PrmInit.TxtBoxPrm(4, 14), EventArgs.Empty)
               Assert.Equal("", FrmUprm.TxtDetail.Text)
           End Sub)
    End Sub
End Class
