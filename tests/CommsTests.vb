Imports System.IO.Ports

''' <summary>
''' Checks the Comms menu against SerialPort1: rebuilding the Com Port list, choosing a port,
''' connecting, disconnecting and reacting to focus changes. Each test shows a fresh Form1 through
''' Shown. It drives the form only through menu clicks, Raise and key presses. It then reads
''' SerialPort1's state, the PictureBox2 and PictureBox3 indicators, and the frames that FramesOf
''' collects from the SERIAL_FRAMES file. In every assert, PictureBox2 visible goes with an open
''' port and PictureBox3 visible goes with a closed one.
''' </summary>
Public Class CommsTests

    <Fact>
    Sub CommsRebuildsThePortListAndChoosingAPortSetsIt()
        Using form = Shown()
            ' The list is cleared first, so the assertion proves that the Comms click rebuilds it.
            ' Clicking twice checks that a second rebuild adds no duplicates.
            form.ComPortToolStripMenuItem.DropDownItems.Clear()
            form.CommsToolStripMenuItem.PerformClick()
            form.CommsToolStripMenuItem.PerformClick()
            ' Compared in order against GetPortNames, so the menu must hold exactly the system's
            ' ports, in the same order, with nothing else.
            Assert.Equal(SerialPort.GetPortNames(), form.ComPortToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))

            Choose(form, "/dev/ttyUSB0")
            Assert.Equal("/dev/ttyUSB0", form.SerialPort1.PortName)

            ' Choosing a port while connected closes the open one first.
            form.ConnectToolStripMenuItem.PerformClick()
            Assert.True(form.SerialPort1.IsOpen)
            ' The same port is chosen again, so the close happens even when the name does not
            ' change.
            Choose(form, "/dev/ttyUSB0")
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)
            Assert.Equal("/dev/ttyUSB0", form.SerialPort1.PortName)
        End Using
    End Sub

    <Fact>
    Sub ConnectOpensThePortAndDisconnectClosesIt()
        Using form = Shown()
            ' The designer's COM5 is not on this machine: Connect leaves the user disconnected.
            form.ConnectToolStripMenuItem.PerformClick()
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)

            ' Setting 9600 before connecting shows that Connect sets 115200 whatever rate the port
            ' held before.
            form.SerialPort1.BaudRate = 9600
            Connect(form)
            Assert.True(form.SerialPort1.IsOpen)
            Assert.Equal(115200, form.SerialPort1.BaudRate)
            Assert.True(form.PictureBox2.Visible)
            Assert.False(form.PictureBox3.Visible)
            ' Frame(3, 222) is the Released line with index 3 replaced by 222, so the press of A
            ' reaches the far end as exactly one frame.
            Assert.Equal({Frame(3, 222)}, FramesOf(Sub() Press(form, Keys.A)))

            ' The second Disconnect runs with the port already closed and must leave the same
            ' state without throwing.
            For disconnects = 1 To 2
                form.DisconnectToolStripMenuItem.PerformClick()
                Assert.False(form.SerialPort1.IsOpen)
                Assert.True(form.PictureBox3.Visible)
                Assert.False(form.PictureBox2.Visible)
            Next

            ' An adapter unplugged while connected leaves the user disconnected at the next key.
            Dim adapter = Process.Start("socat", "pty,raw,echo=0,link=/tmp/unplugged pty,raw,echo=0")
            ' socat creates /tmp/unplugged as a link to a pseudo-terminal; the loop waits until
            ' the link exists, and the extra Pump(300) lets socat finish before the port is
            ' opened.
            Do Until IO.File.Exists("/tmp/unplugged")
                Pump(50)
            Loop
            Pump(300)
            form.SerialPort1.PortName = "/tmp/unplugged"
            form.ConnectToolStripMenuItem.PerformClick()
            Assert.True(form.PictureBox2.Visible)
            ' Killing socat removes the far end while the port is still open; WaitForExit ensures
            ' it has gone before the key is pressed.
            adapter.Kill()
            adapter.WaitForExit()
            Press(form, Keys.B)
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)
        End Using
    End Sub

    <Fact>
    Sub LosingFocusClosesThePortAndRegainingItReopensItWhileConnected()
        Using form = Shown()
            Connect(form)
            ' Raise calls Control's protected OnLostFocus directly, so the form's handler runs
            ' without a real focus change.
            Raise(form, "LostFocus", EventArgs.Empty)
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)

            Raise(form, "GotFocus", EventArgs.Empty)
            Assert.True(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox2.Visible)

            ' After a Disconnect, regaining focus must not reopen the port, so focus only restores
            ' a connection the user still had.
            form.DisconnectToolStripMenuItem.PerformClick()
            Raise(form, "LostFocus", EventArgs.Empty)
            Raise(form, "GotFocus", EventArgs.Empty)
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)

            ' The adapter is gone when the focus comes back: the user is left disconnected.
            Connect(form)
            Raise(form, "LostFocus", EventArgs.Empty)
            form.SerialPort1.PortName = "/dev/ttyUSB9"
            Raise(form, "GotFocus", EventArgs.Empty)
            Assert.False(form.SerialPort1.IsOpen)
            Assert.True(form.PictureBox3.Visible)
            ' A press after the failed reopen sends nothing, consistent with the disconnected
            ' indicator.
            Assert.Empty(FramesOf(Sub() Press(form, Keys.A)))
        End Using
    End Sub

End Class
