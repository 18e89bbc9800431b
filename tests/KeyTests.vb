''' <summary>
''' Checks how keyboard events on Form1 become frames at the far end of the serial link. Most tests
''' start from Connected, which has already confirmed that the last frame sent is Released. KeyDown
''' and KeyUp are raised through Press and Release. The frames that FramesOf collects are compared
''' against Frame, which is the Released line with chosen indices changed. Each expected frame
''' carries every key still held, as the Shift and Ctrl case shows, so releasing the last held key
''' gives exactly Released.
''' </summary>
Public Class KeyTests

    <Fact>
    Sub TypedLetterIsPressedAndReleased()
        Using form = Connected()
            Assert.Equal({Frame(3, 222)}, FramesOf(Sub() Press(form, Keys.A)))
            Assert.Equal({Released}, FramesOf(Sub() Release(form, Keys.A)))
        End Using
    End Sub

    <Fact>
    Sub KeysWithNoSingleZxKeyPressAndReleaseTheirPair()
        ' Caps Shift with 5, 6, 7, 8 or 0, and Symbol Shift with L, M, N, J, O, V or 7.
        Dim pairs As New Dictionary(Of Keys, String) From {
            {Keys.Left, Frame(2, 222, 5, 207)}, {Keys.Down, Frame(2, 222, 6, 207)},
            {Keys.Up, Frame(2, 222, 6, 215)}, {Keys.Right, Frame(2, 222, 6, 219)},
            {Keys.Back, Frame(2, 222, 6, 222)}, {Keys.Oemplus, Frame(8, 221, 9, 221)},
            {Keys.OemPeriod, Frame(9, 217)}, {Keys.Oemcomma, Frame(9, 213)},
            {Keys.OemMinus, Frame(8, 215, 9, 221)}, {Keys.OemSemicolon, Frame(7, 221, 9, 221)},
            {Keys.OemQuestion, Frame(2, 207, 9, 221)}, {Keys.OemQuotes, Frame(6, 215, 9, 221)}}
        Using form = Connected()
            ' Each key is released before the next is pressed, so every expected frame differs
            ' from Released only at the listed indices.
            For Each pair In pairs
                Assert.Equal({pair.Value}, FramesOf(Sub() Press(form, pair.Key)))
                Assert.Equal({Released}, FramesOf(Sub() Release(form, pair.Key)))
            Next
        End Using
    End Sub

    <Fact>
    Sub F1AndF2KeysGoIntoByte11()
        Using form = Connected()
            Assert.Equal({Frame(11, 194)}, FramesOf(Sub() Press(form, Keys.F1)))
            ' Index 11 takes one value for F1 alone (194), another for both held (192) and another
            ' for F2 alone (193), and returns to Released only when neither key is down.
            Assert.Equal({Frame(11, 192)}, FramesOf(Sub() Press(form, Keys.F2)))
            Assert.Equal({Frame(11, 193)}, FramesOf(Sub() Release(form, Keys.F1)))
            Assert.Equal({Released}, FramesOf(Sub() Release(form, Keys.F2)))
        End Using
    End Sub

    <Fact>
    Sub ShiftAndCtrlPressCapsAndSymbolShiftAndLightTheirIndicators()
        Using form = Connected()
            Assert.Equal({Frame(2, 222)}, FramesOf(Sub() Press(form, Keys.ShiftKey)))
            Assert.Equal(Color.LimeGreen, form.Label21.BackColor)
            Assert.Equal({Frame(2, 222, 9, 221)}, FramesOf(Sub() Press(form, Keys.ControlKey)))
            Assert.Equal(Color.Red, form.Label22.BackColor)

            ' Releasing Shift clears only index 2 while Ctrl's index 9 stays, and Label21 turns
            ' Green, so each indicator has one colour while held and another once released.
            Assert.Equal({Frame(9, 221)}, FramesOf(Sub() Release(form, Keys.ShiftKey)))
            Assert.Equal(Color.Green, form.Label21.BackColor)
            Assert.Equal({Released}, FramesOf(Sub() Release(form, Keys.ControlKey)))
            Assert.Equal(Color.Maroon, form.Label22.BackColor)
        End Using
    End Sub

    <Fact>
    Sub NothingIsSentWhileNotConnectedForARepeatOrForAKeyWithNoSlot()
        Using form = Shown()
            ' Before Connect, a press sends nothing; the Release that follows makes the next press
            ' of A start from a released key.
            Assert.Empty(FramesOf(Sub() Press(form, Keys.A)))
            Release(form, Keys.A)

            Connect(form)
            Assert.Equal({Frame(3, 222)}, FramesOf(Sub() Press(form, Keys.A)))
            ' A second KeyDown for A with no KeyUp between counts as a repeat and sends no frame.
            Assert.Empty(FramesOf(Sub() Press(form, Keys.A)))
            Assert.Equal({Released}, FramesOf(Sub() Release(form, Keys.A)))
            ' F5 has no slot in the frame, so neither its press nor its release sends anything.
            Assert.Empty(FramesOf(Sub()
                                      Press(form, Keys.F5)
                                      Release(form, Keys.F5)
                                  End Sub))
        End Using
    End Sub

    <Fact>
    Sub MenuFocusReleasesEveryKeyInOneFrame()
        Using form = Connected()
            ' These frames are read only to keep them out of the count taken by the next FramesOf.
            FramesOf(Sub()
                         Press(form, Keys.A)
                         Press(form, Keys.ShiftKey)
                     End Sub)
            ' Moving focus to the menu strip releases A and Shift together in a single Released
            ' frame, not one frame per key.
            Assert.Equal({Released}, FramesOf(Sub() form.MenuStrip1.Focus()))
        End Using
    End Sub

End Class
