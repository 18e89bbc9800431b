''' <summary>
''' Clicks on the pictures. The points are the key boxes of Form1.vb, from the form's Location.
''' </summary>
Public Class PictureTests

    ''' <summary>
    ''' PointAt moves the real cursor before the event because the handlers measure the pointer from
    ''' the screen relative to the form's Location; the MouseEventArgs from Mouse carry zero
    ''' coordinates.
    ''' </summary>
    Function Down(form As Form1, box As PictureBox, Optional x As Integer = 0, Optional y As Integer = 0) As String()
        PointAt(form, x, y)
        Return FramesOf(Sub() Raise(box, "MouseDown", Mouse()))
    End Function

    ''' <summary>
    ''' Up does not move the pointer, so the release applies to whatever the preceding Down pressed.
    ''' </summary>
    Function Up(form As Form1, box As PictureBox) As String()
        Return FramesOf(Sub() Raise(box, "MouseUp", Mouse()))
    End Function

    <Fact>
    Sub ClickOnAKeyPressesAndReleasesIt()
        ' The click is the first input after Connect, so its frame is the first that is built.
        Using form = Shown()
            Connect(form)
            Assert.Equal({Frame(4, 222)}, Down(form, form.PictureBox1, 90, 290))
            Assert.Equal({Released}, Up(form, form.PictureBox1))
        End Using
    End Sub

    <Fact>
    Sub ShiftAreasLatchForTheNextKeyOnly()
        Using form = Connected()
            Assert.Equal({Frame(2, 222)}, Down(form, form.PictureBox1, 70, 430))
            ' Releasing over the Caps Shift area sends nothing, which keeps it latched for the
            ' next key.
            Assert.Empty(Up(form, form.PictureBox1))
            Assert.Equal({Frame(2, 222, 4, 222)}, Down(form, form.PictureBox1, 90, 290))
            Assert.Equal({Released}, Up(form, form.PictureBox1))
            ' The latch has been used by one key, so the same point now sends index 4 alone.
            Assert.Equal({Frame(4, 222)}, Down(form, form.PictureBox1, 90, 290))
            Assert.Equal({Released}, Up(form, form.PictureBox1))

            Assert.Equal({Frame(9, 221)}, Down(form, form.PictureBox1, 630, 430))
            Assert.Empty(Up(form, form.PictureBox1))
            Assert.Equal({Frame(3, 222, 9, 221)}, Down(form, form.PictureBox1, 110, 360))
            Assert.Equal({Released}, Up(form, form.PictureBox1))
        End Using
    End Sub

    <Fact>
    Sub BothShiftAreasLatchedGiveOneCombinedPress()
        Using form = Connected()
            Down(form, form.PictureBox1, 70, 430)
            Up(form, form.PictureBox1)
            ' With Caps Shift already latched, the Symbol Shift area sends both indices in one
            ' frame; the release clears both latches, so the next key goes alone.
            Assert.Equal({Frame(2, 222, 9, 221)}, Down(form, form.PictureBox1, 630, 430))
            Assert.Equal({Released}, Up(form, form.PictureBox1))
            Assert.Equal({Frame(4, 222)}, Down(form, form.PictureBox1, 90, 290))
        End Using
    End Sub

    <Fact>
    Sub ClickBetweenKeysPressesNothing()
        Using form = Connected()
            ' The point (90, 260) lies above the key at (90, 290) and falls in no key box, so
            ' neither press nor release sends a frame.
            Assert.Empty(Down(form, form.PictureBox1, 90, 260))
            Assert.Empty(Up(form, form.PictureBox1))
        End Using
    End Sub

    <Fact>
    Sub F1AndF2PicturesPressAndReleaseByte11()
        Using form = Connected()
            ' The default coordinates leave the pointer at the form's Location; the F1 and F2
            ' pictures still press their key there.
            Assert.Equal({Frame(11, 194)}, Down(form, form.PictureBox5))
            Assert.Equal({Released}, Up(form, form.PictureBox5))
            Assert.Equal({Frame(11, 193)}, Down(form, form.PictureBox6))
            Assert.Equal({Released}, Up(form, form.PictureBox6))
        End Using
    End Sub

End Class
