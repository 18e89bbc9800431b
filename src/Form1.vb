''' <summary>
''' Turns PC key presses and clicks on a keyboard picture into a 12-byte frame and sends it over a
''' serial port. Each key handler looks up the key code in keylist or keylistzx to get a slot in
''' keystatus, where 0 means pressed and 1 means released. It then packs those slots into row bytes
''' 2 to 9 and byte 11 of sOut, behind the header bytes 1 and 2. A frame is written only when it
''' differs from lastsOut and Connected is 1, and lastsOut is refreshed after every build. The port
''' is opened from the menu, closed when another window takes focus and reopened when focus returns.
''' Timer1 records the form position, which the picture hit tests subtract from the mouse position.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Lookup used by the key handlers when emutype is 1. It is indexed by a Keys code, and the
    ''' entry is the keystatus slot that key drives. Because the entry is a Byte, it always falls
    ''' inside keystatus.
    ''' </summary>
    Dim keylist() As Byte = {255, 255, 255, 255, 255, 255, 255, 255, 24, 255, 255, 255, 255, 47, 255, 255, 25, 12, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 37, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 9, 0, 1, 2, 3, 4, 5, 6, 7, 8, 255, 255, 255, 255, 255, 255, 255, 26, 42, 40, 28, 15, 29, 30, 31, 20, 32, 33, 34, 44, 43, 21, 22, 13, 16, 27, 17, 19, 41, 14, 39, 18, 38, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 49, 50, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 35, 11, 45, 10, 46, 23, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 36, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255}
    ''' <summary>
    ''' Lookup used by the key handlers for any emutype other than 1, and by the picture handlers
    ''' whatever emutype is. Its Shift and Control entries fix the slots used by the latched picture
    ''' modifiers and by the two indicator labels.
    ''' </summary>
    Dim keylistzx() As Byte = {255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 35, 255, 255, 37, 45, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 46, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 9, 0, 1, 2, 3, 4, 5, 6, 7, 8, 255, 255, 255, 255, 255, 255, 255, 26, 42, 40, 28, 15, 29, 30, 31, 20, 32, 33, 34, 44, 43, 21, 22, 13, 16, 27, 17, 19, 41, 14, 39, 18, 38, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 49, 50, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 45, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255}
    ''' <summary>
    ''' Holds one state per slot, with 256 slots so any table entry is a valid index. 1 means
    ''' released and 0 means pressed, so row bits are active low. Form1_Load starts every slot at 1.
    ''' </summary>
    Dim keystatus(255) As Byte
    ''' <summary>
    ''' Frame buffer. Only bytes 0 to 11 are written to the port. Byte 10 is never assigned, so it
    ''' is sent as 0, and byte 12 is never sent.
    ''' </summary>
    Dim sOut(12) As Byte
    ''' <summary>
    ''' Copy of the frame as last built, compared byte by byte to decide whether to write. It is
    ''' refreshed even when nothing is sent, so changes made while disconnected are not replayed
    ''' after connecting.
    ''' </summary>
    Dim lastsOut(12) As Byte
    ''' <summary>
    ''' emutype picks both the lookup table and the row layout in the key handlers. A value of 1
    ''' gives keylist with six bits per row; any other value gives keylistzx with five. Form1_Load
    ''' sets it to 3.
    ''' </summary>
    Dim emutype, lastemutype, nextDown, nextUp, shft As Byte
    ''' <summary>
    ''' 1 once the user has connected. It stays 1 while a focus loss has closed the port, so focus
    ''' gain can reopen it. A failed write, a failed reopen and Disconnect all set it to 0.
    ''' </summary>
    Dim Connected As Byte
    ''' <summary>
    ''' 0 while the port is closed because of a focus loss, 1 otherwise. connectImage reads it to
    ''' pick the status picture.
    ''' </summary>
    Dim focusconnect As Byte
    ''' <summary>
    ''' Form screen position, refreshed on each Timer1 tick. The PictureBox1 handlers subtract it
    ''' from MousePosition to get coordinates relative to the form.
    ''' </summary>
    Dim formxO
    Dim formyO
    ''' <summary>
    ''' Keys code of the picture key hit by the last PictureBox1 MouseDown, or 255 when no key
    ''' rectangle was hit. MouseUp uses it to release the same slot that MouseDown pressed.
    ''' </summary>
    Dim mouseButton As Byte
    ''' <summary>
    ''' Latched state of the picture's shift area: 1 released, 0 latched. Every picture event copies
    ''' it into the ShiftKey slot from keylistzx, overriding whatever the key handlers left there.
    ''' </summary>
    Dim cs As Byte
    ''' <summary>
    ''' Does the same as cs, for the picture's control area and the ControlKey slot.
    ''' </summary>
    Dim ss As Byte
    ''' <summary>
    ''' When 1, the key handlers show row bytes 2 to 9 in Label3 to Label10 after each event.
    ''' </summary>
    Dim showKeys As Byte

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Both picture modifiers start released.
        cs = 1
        ss = 1

        showKeys = 0

        ' Any value other than 1 selects keylistzx and the five-bit rows in the key handlers.
        emutype = 3
        lastemutype = emutype

        ' Shows the keyboard object's hash code as a number. KeyDown later reuses Label1 for the
        ' slot of each pressed key.
        Label1.Text = My.Computer.Keyboard.GetHashCode.ToString

        focusconnect = 1

        Dim i As Integer
        ' Releasing every slot makes every row bit 1, so the first frame built carries no held
        ' key.
        For i = 0 To 255
            keystatus(i) = 1
        Next

        ' The picture handlers rebuild only the rows (and the F1/F2 pictures byte 11), so the frame
        ' starts with its header and byte 11 set.
        sOut(0) = 1
        sOut(1) = 2
        ' With slots 49 and 50 both released, this gives 1 Or 2 Or 192 = 195.
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        PictureBox1.Show()

        Dim ports() As String
        ' Lists the port names known to the system at start-up. Each becomes a ComPort submenu
        ' item whose click runs MenuItemClicked.
        ports = IO.Ports.SerialPort.GetPortNames()

        For Each port As String In ports
            ComPortToolStripMenuItem.DropDownItems.Add(port, Nothing, AddressOf MenuItemClicked)
        Next

        ' The port is still closed at this point, so PictureBox3 is shown.
        connectImage()

    End Sub

    Private Sub connectImage()
        ' PictureBox2 appears only when Connected and focusconnect are both 1. Every other
        ' combination, including a port closed by focus loss, shows PictureBox3.
        If Connected = 1 Then
            If focusconnect = 1 Then
                PictureBox3.Hide()
                PictureBox2.Show()
            Else
                PictureBox2.Hide()
                PictureBox3.Show()
            End If
        Else
            PictureBox2.Hide()
            PictureBox3.Show()
        End If
    End Sub


    ''' <summary>
    ''' Writes the 12-byte frame. A port that fails the write, as when its adapter is unplugged, is
    ''' closed and the user disconnected.
    ''' </summary>
    Private Sub writeFrame()
        Try
            ' Sends bytes 0 to 11 of the 13-byte buffer. The filter below catches only I/O errors
            ' and timeouts; any other exception goes to the calling handler.
            SerialPort1.Write(sOut, 0, 12)
        Catch ex As Exception When TypeOf ex Is IO.IOException Or TypeOf ex Is TimeoutException
            ' Closing the port and clearing Connected stops later handlers from writing and stops
            ' Form1_GotFocus from reopening the port.
            SerialPort1.Close()
            Connected = 0
            connectImage()
        End Try
    End Sub

    Private Sub MenuItem_Click()
    End Sub

    ''' <summary>
    ''' Marks the pressed key's slot, or slot pair, as 0, rebuilds the frame and writes it if any
    ''' byte changed. Windows repeats KeyDown while a key is held. The repeat produces the same
    ''' frame, so the change test blocks a second write.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim key As Byte

        ' The table chosen here must match the row layout chosen below by the same emutype test.
        If emutype = 1 Then
            key = keylist(e.KeyCode)
        Else
            key = keylistzx(e.KeyCode)
        End If


        ' Shows the slot number, not the key code.
        Label1.Text = key


        ' Outside emutype 1, these PC keys press two slots at once: slot 45 or 37, plus a second
        ' slot. For example, OemMinus clears slots 45 and 32, and Left clears 37 and 4. Any other
        ' key clears the single slot given by the table. Form1_KeyUp has the matching branches
        ' that set the same pairs back to 1.
        If emutype <> 1 And e.KeyCode = Keys.Oemplus Then
            keystatus(45) = 0
            keystatus(34) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemPeriod Then
            keystatus(45) = 0
            keystatus(44) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Oemcomma Then
            keystatus(45) = 0
            keystatus(43) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemMinus Then
            keystatus(45) = 0
            keystatus(32) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Left Then
            keystatus(37) = 0
            keystatus(4) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Down Then
            keystatus(37) = 0
            keystatus(5) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Up Then
            keystatus(37) = 0
            keystatus(6) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Right Then
            keystatus(37) = 0
            keystatus(7) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.Back Then
            keystatus(37) = 0
            keystatus(9) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemSemicolon Then
            keystatus(45) = 0
            keystatus(21) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemQuestion Then
            keystatus(45) = 0
            keystatus(41) = 0
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemQuotes Then
            keystatus(45) = 0
            keystatus(6) = 0
        Else
            ' key is a Byte, so even an unmapped code lands on a valid keystatus index.
            keystatus(key) = 0
        End If

        ' The header is rewritten on every build, so bytes 0 and 1 are always 1 and 2 in what is
        ' sent.
        sOut(0) = 1
        sOut(1) = 2

        ' Layout 1 packs six slots per row into bits 0 to 5; the other layout packs five slots
        ' into bits 0 to 4. The Or 192 always sets bits 6 and 7. For example, with every slot
        ' released, a layout-1 row is 63 Or 192 = 255 and a five-bit row is 31 Or 192 = 223.
        ' Pressing slot 37 alone in the five-bit layout clears bit 0 of byte 2, giving 222.
        If emutype = 1 Then
            sOut(2) = (1 * keystatus(11)) Or (2 * keystatus(24)) Or (4 * keystatus(36)) Or (8 * keystatus(47)) Or (16 * keystatus(35)) Or (32 * keystatus(46)) Or 192
            sOut(3) = (1 * keystatus(10)) Or (2 * keystatus(23)) Or (4 * keystatus(9)) Or (8 * keystatus(22)) Or (16 * keystatus(34)) Or (32 * keystatus(45)) Or 192
            sOut(4) = (1 * keystatus(8)) Or (2 * keystatus(21)) Or (4 * keystatus(33)) Or (8 * keystatus(44)) Or (16 * keystatus(43)) Or (32 * keystatus(32)) Or 192
            sOut(5) = (1 * keystatus(7)) Or (2 * keystatus(20)) Or (4 * keystatus(6)) Or (8 * keystatus(19)) Or (16 * keystatus(31)) Or (32 * keystatus(42)) Or 192
            sOut(6) = (1 * keystatus(5)) Or (2 * keystatus(18)) Or (4 * keystatus(30)) Or (8 * keystatus(41)) Or (16 * keystatus(40)) Or (32 * keystatus(29)) Or 192
            sOut(7) = (1 * keystatus(4)) Or (2 * keystatus(17)) Or (4 * keystatus(3)) Or (8 * keystatus(16)) Or (16 * keystatus(28)) Or (32 * keystatus(39)) Or 192
            sOut(8) = (1 * keystatus(2)) Or (2 * keystatus(15)) Or (4 * keystatus(27)) Or (8 * keystatus(38)) Or (16 * keystatus(37)) Or (32 * keystatus(26)) Or 192
            sOut(9) = (1 * keystatus(1)) Or (2 * keystatus(14)) Or (4 * keystatus(0)) Or (8 * keystatus(13)) Or (16 * keystatus(25)) Or (32 * keystatus(12)) Or 192
        Else
            sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
            sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
            sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
            sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
            sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
            sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
            sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
            sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        End If
        ' Byte 11 carries slots 49 and 50. The F1 and F2 picture handlers set these slots, as does
        ' any key whose table entry is 49 or 50.
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        If showKeys = 1 Then
            Label3.Text = sOut(2)
            Label4.Text = sOut(3)
            Label5.Text = sOut(4)
            Label6.Text = sOut(5)
            Label7.Text = sOut(6)
            Label8.Text = sOut(7)
            Label9.Text = sOut(8)
            Label10.Text = sOut(9)
        End If

        ' Compares every sent byte against the last built frame. A write follows only when some
        ' byte differs and Connected is 1.
        Dim changed = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        ' The indicator is the darker shade while the slot is released (1) and the bright shade
        ' while it is held. It reads the keylistzx slots even when emutype is 1.
        If keystatus(keylistzx(Keys.ShiftKey)) = 1 Then
            Label21.BackColor = Color.Green
            Label21.ForeColor = Color.Green
        Else
            Label21.BackColor = Color.LimeGreen
            Label21.ForeColor = Color.LimeGreen
        End If

        If keystatus(keylistzx(Keys.ControlKey)) = 1 Then
            Label22.BackColor = Color.Maroon
            Label22.ForeColor = Color.Maroon
        Else
            Label22.BackColor = Color.Red
            Label22.ForeColor = Color.Red
        End If


        ' The snapshot is taken whether or not a write happened, so the next event compares
        ' against this build.
        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next


    End Sub

    ''' <summary>
    ''' Mirrors Form1_KeyDown: it sets the slot or slot pair back to 1 and writes the frame on
    ''' change. Timer1_Tick and Form1_LostFocus also call it with Keys.None, after resetting every
    ''' slot, only to rebuild and send the all-released frame.
    ''' </summary>
    Private Sub Form1_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Dim key As Byte


        If e.KeyCode = Keys.Shift Then
            shft = 0
        End If

        ' The table choice must stay in step with Form1_KeyDown, or a release would reset a
        ' different slot from the one that was pressed.
        If emutype = 1 Then
            key = keylist(e.KeyCode)
        Else
            key = keylistzx(e.KeyCode)
        End If

        ' Shows the raw key code of the released key.
        Label2.Text = e.KeyCode

        ' Each branch sets the shared slot 45 or 37 back to 1 without checking whether another
        ' held key in this group also uses it.
        If emutype <> 1 And e.KeyCode = Keys.Oemplus Then
            keystatus(45) = 1
            keystatus(34) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemPeriod Then
            keystatus(45) = 1
            keystatus(44) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Oemcomma Then
            keystatus(45) = 1
            keystatus(43) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemMinus Then
            keystatus(45) = 1
            keystatus(32) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Left Then
            keystatus(37) = 1
            keystatus(4) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Down Then
            keystatus(37) = 1
            keystatus(5) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Up Then
            keystatus(37) = 1
            keystatus(6) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Right Then
            keystatus(37) = 1
            keystatus(7) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.Back Then
            keystatus(37) = 1
            keystatus(9) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemSemicolon Then
            keystatus(45) = 1
            keystatus(21) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemQuestion Then
            keystatus(45) = 1
            keystatus(41) = 1
        ElseIf emutype <> 1 And e.KeyCode = Keys.OemQuotes Then
            keystatus(45) = 1
            keystatus(6) = 1
        Else
            ' For the Keys.None calls, this releases the slot the table gives for code 0. That
            ' slot is already 1 after those callers' reset, so only the rebuild matters.
            keystatus(key) = 1
        End If

        ' Same frame build as Form1_KeyDown. The two must stay identical so a press and its
        ' release touch the same bits.
        sOut(0) = 1
        sOut(1) = 2

        If emutype = 1 Then
            sOut(2) = (1 * keystatus(11)) Or (2 * keystatus(24)) Or (4 * keystatus(36)) Or (8 * keystatus(47)) Or (16 * keystatus(35)) Or (32 * keystatus(46)) Or 192
            sOut(3) = (1 * keystatus(10)) Or (2 * keystatus(23)) Or (4 * keystatus(9)) Or (8 * keystatus(22)) Or (16 * keystatus(34)) Or (32 * keystatus(45)) Or 192
            sOut(4) = (1 * keystatus(8)) Or (2 * keystatus(21)) Or (4 * keystatus(33)) Or (8 * keystatus(44)) Or (16 * keystatus(43)) Or (32 * keystatus(32)) Or 192
            sOut(5) = (1 * keystatus(7)) Or (2 * keystatus(20)) Or (4 * keystatus(6)) Or (8 * keystatus(19)) Or (16 * keystatus(31)) Or (32 * keystatus(42)) Or 192
            sOut(6) = (1 * keystatus(5)) Or (2 * keystatus(18)) Or (4 * keystatus(30)) Or (8 * keystatus(41)) Or (16 * keystatus(40)) Or (32 * keystatus(29)) Or 192
            sOut(7) = (1 * keystatus(4)) Or (2 * keystatus(17)) Or (4 * keystatus(3)) Or (8 * keystatus(16)) Or (16 * keystatus(28)) Or (32 * keystatus(39)) Or 192
            sOut(8) = (1 * keystatus(2)) Or (2 * keystatus(15)) Or (4 * keystatus(27)) Or (8 * keystatus(38)) Or (16 * keystatus(37)) Or (32 * keystatus(26)) Or 192
            sOut(9) = (1 * keystatus(1)) Or (2 * keystatus(14)) Or (4 * keystatus(0)) Or (8 * keystatus(13)) Or (16 * keystatus(25)) Or (32 * keystatus(12)) Or 192
        Else
            sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
            sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
            sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
            sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
            sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
            sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
            sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
            sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        End If
        ' Byte 11 is rebuilt here too, so after a focus-driven release both picture-key bits read
        ' as released.
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        If showKeys = 1 Then
            Label3.Text = sOut(2)
            Label4.Text = sOut(3)
            Label5.Text = sOut(4)
            Label6.Text = sOut(5)
            Label7.Text = sOut(6)
            Label8.Text = sOut(7)
            Label9.Text = sOut(8)
            Label10.Text = sOut(9)
        End If


        ' A release that restores the frame last sent still differs from lastsOut and is therefore
        ' written.
        Dim changed = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        ' Same indicator rule as in Form1_KeyDown: darker while released, bright while held.
        If keystatus(keylistzx(Keys.ShiftKey)) = 1 Then
            Label21.BackColor = Color.Green
            Label21.ForeColor = Color.Green
        Else
            Label21.BackColor = Color.LimeGreen
            Label21.ForeColor = Color.LimeGreen
        End If

        If keystatus(keylistzx(Keys.ControlKey)) = 1 Then
            Label22.BackColor = Color.Maroon
            Label22.ForeColor = Color.Maroon
        Else
            Label22.BackColor = Color.Red
            Label22.ForeColor = Color.Red
        End If

        ' The snapshot is refreshed after the write attempt, as in Form1_KeyDown.
        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next

    End Sub

    ''' <summary>
    ''' On each tick, releases every key while the menu strip has focus and records the form
    ''' position.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim c As Point

        ' While the menu has focus, key releases go to the menu, so keys held when it was entered
        ' would stay pressed. Clearing all slots and calling Form1_KeyUp sends an all-released
        ' frame. After the first such tick the frame matches lastsOut, so later ticks write
        ' nothing.
        If MenuStrip1.Focused = True Then
            For i = 0 To 255
                keystatus(i) = 1
            Next

            Form1_KeyUp(Me, New KeyEventArgs(Keys.None))
        End If

        ' Location is the top-left corner of the whole window, so the picture hit boxes are
        ' measured from there, with the title bar included.
        c = Me.Location

        formxO = c.X
        formyO = c.Y

    End Sub

    ''' <summary>
    ''' Closes the port while another window has focus, but leaves Connected at 1 so Form1_GotFocus
    ''' can reopen it. Focus moving to the form's own menu keeps the port open for Timer1_Tick.
    ''' Every key is released first, as key releases now go to the other window.
    ''' </summary>
    Private Sub Form1_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus

        If SerialPort1.IsOpen And Not MenuStrip1.ContainsFocus Then
            For i = 0 To 255
                keystatus(i) = 1
            Next
            ' This must run before Close, so the all-released frame is written while the port is
            ' still open.
            Form1_KeyUp(Me, New KeyEventArgs(Keys.None))
            SerialPort1.Close()
            ' Setting this to 0 makes connectImage show PictureBox3 while Connected stays 1.
            focusconnect = 0
            connectImage()

        End If

    End Sub

    ''' <summary>
    ''' Reopens only if the user had connected. Disconnect sets Connected to 0, so a later focus
    ''' gain leaves the port closed. A port that is gone or in use disconnects the user.
    ''' </summary>
    Private Sub Form1_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        If Not (SerialPort1.IsOpen) Then
            If Connected = 1 Then
                Try
                    SerialPort1.Open()
                Catch ex As Exception When TypeOf ex Is IO.IOException Or TypeOf ex Is UnauthorizedAccessException
                    Connected = 0
                End Try
                ' This is set back to 1 even when the reopen fails. connectImage still shows
                ' PictureBox3 then, because Connected has been cleared.
                focusconnect = 1
                connectImage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while the port is open or no port name is set. The rate is forced to 115200 on
    ''' each connect. A port that is gone or in use leaves the user disconnected.
    ''' </summary>
    Private Sub ConnectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectToolStripMenuItem.Click
        If Not (SerialPort1.IsOpen) And SerialPort1.PortName <> "" Then
            SerialPort1.BaudRate = 115200
            Try
                SerialPort1.Open()
                ' Connected and focusconnect change only after Open succeeds; a caught failure
                ' leaves both as they were.
                Connected = 1
                focusconnect = 1
            Catch ex As Exception When TypeOf ex Is IO.IOException Or TypeOf ex Is UnauthorizedAccessException
            End Try
            connectImage()
        End If
    End Sub

    Private Sub DisconnectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisconnectToolStripMenuItem.Click
        ' Only an open port is handled here, so Connected is cleared only when the port is open at
        ' the time of the click.
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
            Connected = 0
            connectImage()
        End If
    End Sub

    Private Sub ComPortToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComPortToolStripMenuItem.Click
        ' Copies the submenu's own caption into Label12; the chosen port name is not shown by
        ' this.
        Label12.Text = ComPortToolStripMenuItem.Text
    End Sub


    Private Sub MenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is one of the items added in Form1_Load or CommsToolStripMenuItem_Click, and its
        ' text is a port name.
        If Not SerialPort1.IsOpen Then SerialPort1.PortName = CType(sender, ToolStripMenuItem).Text

        ' SerialPort refuses a name change while open. So an open port is closed and the user
        ' disconnected before the new name is stored, and the user has to connect again.
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
            Connected = 0
            connectImage()
            SerialPort1.PortName = CType(sender, ToolStripMenuItem).Text
        End If

    End Sub

    Private Sub Form1_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' Shows the click in screen coordinates, not the form-relative ones the picture hit tests
        ' use.
        Label2.Text = MousePosition.ToString()
    End Sub

    ''' <summary>
    ''' Presses slot 49, which drives bit 0 of byte 11, and rebuilds the rows in the five-bit layout
    ''' whatever emutype is. For example, with slot 50 released, byte 11 becomes 0 Or 2 Or 192 =
    ''' 194.
    ''' </summary>
    Private Sub PictureBox5_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox5.MouseDown
        keystatus(49) = 0

        ' Copies the latched picture modifiers into their slots, so a modifier latched on
        ' PictureBox1 is also held in this frame.
        keystatus(keylistzx(Keys.ShiftKey)) = cs
        keystatus(keylistzx(Keys.ControlKey)) = ss


        ' Bytes 0 and 1 are not rebuilt here; the frame keeps the header that Form1_Load wrote.
        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        ' Same change test and write rule as the key handlers.
        Dim changed As Byte = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        ' The snapshot keeps the next key or picture event from resending this frame.
        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next

    End Sub

    ''' <summary>
    ''' Releasing slot 49 brings byte 11 back to 195 when slot 50 is also released.
    ''' </summary>
    Private Sub PictureBox5_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox5.MouseUp
        keystatus(49) = 1

        keystatus(keylistzx(Keys.ShiftKey)) = cs
        keystatus(keylistzx(Keys.ControlKey)) = ss


        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        Dim changed As Byte = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next
    End Sub

    ''' <summary>
    ''' Presses slot 50, which drives bit 1 of byte 11. With slot 49 released, byte 11 becomes 1 Or
    ''' 0 Or 192 = 193.
    ''' </summary>
    Private Sub PictureBox6_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox6.MouseDown
        keystatus(50) = 0

        keystatus(keylistzx(Keys.ShiftKey)) = cs
        keystatus(keylistzx(Keys.ControlKey)) = ss


        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        Dim changed As Byte = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next

    End Sub

    Private Sub PictureBox6_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox6.MouseUp
        ' Releasing slot 50 brings byte 11 back to 195 when slot 49 is also released.
        keystatus(50) = 1

        keystatus(keylistzx(Keys.ShiftKey)) = cs
        keystatus(keylistzx(Keys.ControlKey)) = ss


        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192
        sOut(11) = (1 * keystatus(49)) Or (2 * keystatus(50)) Or 192

        Dim changed As Byte = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next
    End Sub

    ''' <summary>
    ''' Hit-tests the form-relative click against four rows of key rectangles, presses the slot for
    ''' the hit key and toggles the latched modifiers. Bounds are exclusive and most keys are 50
    ''' wide. For example, tx 120 and ty 220 fall in the first row between 100 and 150, giving
    ''' Keys.D2. A value of exactly 100, or any gap between keys, gives no key.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        Dim tx, ty As Object


        ' 255 means nothing was hit. It still indexes keylistzx, so the press below clears the
        ' slot the table gives for 255, and MouseUp sets that slot back.
        mouseButton = 255
        tx = MousePosition.X - formxO
        ty = MousePosition.Y - formyO

        If (ty > 201) And (ty < 243) Then
            If (tx > 31) And (tx < 81) Then mouseButton = Keys.D1
            If (tx > 100) And (tx < 150) Then mouseButton = Keys.D2
            If (tx > 169) And (tx < 219) Then mouseButton = Keys.D3
            If (tx > 239) And (tx < 289) Then mouseButton = Keys.D4
            If (tx > 307) And (tx < 357) Then mouseButton = Keys.D5
            If (tx > 377) And (tx < 427) Then mouseButton = Keys.D6
            If (tx > 446) And (tx < 496) Then mouseButton = Keys.D7
            If (tx > 515) And (tx < 565) Then mouseButton = Keys.D8
            If (tx > 583) And (tx < 633) Then mouseButton = Keys.D9
            If (tx > 650) And (tx < 700) Then mouseButton = Keys.D0
        End If

        If (ty > 273) And (ty < 313) Then
            If (tx > 67) And (tx < 117) Then mouseButton = Keys.Q
            If (tx > 137) And (tx < 187) Then mouseButton = Keys.W
            If (tx > 206) And (tx < 256) Then mouseButton = Keys.E
            If (tx > 275) And (tx < 325) Then mouseButton = Keys.R
            If (tx > 344) And (tx < 394) Then mouseButton = Keys.T
            If (tx > 413) And (tx < 463) Then mouseButton = Keys.Y
            If (tx > 482) And (tx < 532) Then mouseButton = Keys.U
            If (tx > 550) And (tx < 600) Then mouseButton = Keys.I
            If (tx > 619) And (tx < 669) Then mouseButton = Keys.O
            If (tx > 686) And (tx < 736) Then mouseButton = Keys.P
        End If

        If (ty > 343) And (ty < 383) Then
            If (tx > 88) And (tx < 138) Then mouseButton = Keys.A
            If (tx > 157) And (tx < 207) Then mouseButton = Keys.S
            If (tx > 226) And (tx < 276) Then mouseButton = Keys.D
            If (tx > 296) And (tx < 346) Then mouseButton = Keys.F
            If (tx > 364) And (tx < 415) Then mouseButton = Keys.G
            If (tx > 433) And (tx < 483) Then mouseButton = Keys.H
            If (tx > 502) And (tx < 552) Then mouseButton = Keys.J
            If (tx > 572) And (tx < 622) Then mouseButton = Keys.K
            If (tx > 639) And (tx < 689) Then mouseButton = Keys.L
            If (tx > 706) And (tx < 756) Then mouseButton = Keys.Enter
        End If

        If (ty > 413) And (ty < 453) Then
            ' The shift area toggles cs instead of setting mouseButton, so a second click undoes
            ' the latch. The area from 606 to 656 does the same for ss.
            If (tx > 40) And (tx < 102) Then If cs = 0 Then cs = 1 Else cs = 0
            If (tx > 121) And (tx < 171) Then mouseButton = Keys.Z
            If (tx > 191) And (tx < 241) Then mouseButton = Keys.X
            If (tx > 259) And (tx < 309) Then mouseButton = Keys.C
            If (tx > 329) And (tx < 379) Then mouseButton = Keys.V
            If (tx > 398) And (tx < 448) Then mouseButton = Keys.B
            If (tx > 467) And (tx < 517) Then mouseButton = Keys.N
            If (tx > 536) And (tx < 586) Then mouseButton = Keys.M
            If (tx > 606) And (tx < 656) Then If ss = 0 Then ss = 1 Else ss = 0
            If (tx > 673) And (tx < 760) Then mouseButton = Keys.Space
        End If

        Dim key As Byte
        key = keylistzx(mouseButton)
        ' The press goes in before the modifier slots are written. If the hit slot is itself the
        ' shift or control slot, cs and ss win.
        keystatus(key) = 0

        keystatus(keylistzx(Keys.ShiftKey)) = cs
        keystatus(keylistzx(Keys.ControlKey)) = ss


        ' Bytes 0, 1 and 11 are not rebuilt here; they keep the values Form1_Load or another handler
        ' last wrote.
        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192

        Dim changed = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        ' The frame is written only when the click changed a bit and the user is connected.
        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next

        ' Same indicator rule: darker while the slot is released, bright while it is pressed or
        ' latched.
        If keystatus(keylistzx(Keys.ShiftKey)) = 1 Then
            Label21.BackColor = Color.Green
            Label21.ForeColor = Color.Green
        Else
            Label21.BackColor = Color.LimeGreen
            Label21.ForeColor = Color.LimeGreen
        End If

        If keystatus(keylistzx(Keys.ControlKey)) = 1 Then
            Label22.BackColor = Color.Maroon
            Label22.ForeColor = Color.Maroon
        Else
            Label22.BackColor = Color.Red
            Label22.ForeColor = Color.Red
        End If


    End Sub

    ''' <summary>
    ''' Fills the four info labels for the F1 picture while the mouse is over it.
    ''' </summary>
    Private Sub PictureBox5_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox5.MouseMove
        Label17.Text = "F1 (112)"
        Label18.Text = " "
        Label19.Text = "NONE"
        Label20.Text = "NONE"
    End Sub


    ''' <summary>
    ''' Fills the four info labels for the F2 picture while the mouse is over it.
    ''' </summary>
    Private Sub PictureBox6_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox6.MouseMove
        Label17.Text = "F2 (113)"
        Label18.Text = " "
        Label19.Text = "NONE"
        Label20.Text = "NONE"
    End Sub


    ''' <summary>
    ''' Uses the same rows and nearly the same rectangles as PictureBox1_MouseDown to fill the info
    ''' labels. Outside every rectangle the labels keep their last text.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        Dim tx, ty As Object


        tx = MousePosition.X - formxO
        ty = MousePosition.Y - formyO

        If (ty > 201) And (ty < 243) Then
            If (tx > 30) And (tx < 80) Then
                Label17.Text = "1 (49)"
                Label18.Text = "1"
                Label19.Text = "!"
                Label20.Text = "EDIT"
            End If
            If (tx > 100) And (tx < 150) Then
                Label17.Text = "2 (50)"
                Label18.Text = "2"
                Label19.Text = "@"
                Label20.Text = "CAPS LOCK"
            End If
            If (tx > 169) And (tx < 219) Then
                Label17.Text = "3 (51)"
                Label18.Text = "3"
                Label19.Text = "#"
                Label20.Text = "TRUE VIDEO"
            End If
            If (tx > 239) And (tx < 289) Then
                Label17.Text = "4 (52)"
                Label18.Text = "4"
                Label19.Text = "$"
                Label20.Text = "INV.VIDEO"
            End If
            If (tx > 307) And (tx < 357) Then
                ' A label shows && as a single ampersand, because it treats a lone & as a mnemonic
                ' marker.
                Label17.Text = "5 (53) && LEFT"
                Label18.Text = "5"
                Label19.Text = "%"
                Label20.Text = "LEFT"
            End If
            If (tx > 377) And (tx < 427) Then
                Label17.Text = "6 (54) && DOWN"
                Label18.Text = "6"
                Label19.Text = "&&"
                Label20.Text = "DOWN"
            End If
            If (tx > 446) And (tx < 496) Then
                Label17.Text = "7 (55) && UP && '"
                Label18.Text = "7"
                Label19.Text = "`"
                Label20.Text = "UP"
            End If
            If (tx > 515) And (tx < 565) Then
                Label17.Text = "8 (56) && RIGHT"
                Label18.Text = "8"
                Label19.Text = "("
                Label20.Text = "RIGHT"
            End If
            If (tx > 583) And (tx < 633) Then
                Label17.Text = "9 (57)"
                Label18.Text = "9"
                Label19.Text = ")"
                Label20.Text = "GRAPHICS"
            End If
            If (tx > 650) And (tx < 700) Then
                Label17.Text = "0 (48) B-SPACE"
                Label18.Text = "0"
                Label19.Text = "_"
                Label20.Text = "DELETE"
            End If
        End If

        If (ty > 273) And (ty < 313) Then
            If (tx > 67) And (tx < 117) Then
                Label17.Text = "Q (81)"
                Label18.Text = "q"
                Label19.Text = "<="
                Label20.Text = "Q"
            End If
            If (tx > 137) And (tx < 187) Then
                Label17.Text = "W (87)"
                Label18.Text = "w"
                Label19.Text = "<>"
                Label20.Text = "W"
            End If
            If (tx > 206) And (tx < 256) Then
                Label17.Text = "E (69)"
                Label18.Text = "e"
                Label19.Text = ">="
                Label20.Text = "E"
            End If
            If (tx > 275) And (tx < 325) Then
                Label17.Text = "R (82)"
                Label18.Text = "r"
                Label19.Text = "<"
                Label20.Text = "R"
            End If
            If (tx > 344) And (tx < 394) Then
                Label17.Text = "T (84)"
                Label18.Text = "t"
                Label19.Text = ">"
                Label20.Text = "T"
            End If
            If (tx > 413) And (tx < 463) Then
                Label17.Text = "Y (89)"
                Label18.Text = "y"
                Label19.Text = "AND"
                Label20.Text = "Y"
            End If
            If (tx > 482) And (tx < 532) Then
                Label17.Text = "U (85)"
                Label18.Text = "u"
                Label19.Text = "OR"
                Label20.Text = "U"
            End If
            If (tx > 550) And (tx < 600) Then
                Label17.Text = "I (73)"
                Label18.Text = "i"
                Label19.Text = "AT"
                Label20.Text = "I"
            End If
            If (tx > 619) And (tx < 669) Then
                Label17.Text = "O (79)"
                Label18.Text = "o"
                Label19.Text = ";"
                Label20.Text = "O"
            End If
            If (tx > 686) And (tx < 736) Then
                Label17.Text = "P (80)"
                Label18.Text = "p"
                Label19.Text = """"
                Label20.Text = "P"
            End If
        End If

        If (ty > 343) And (ty < 383) Then
            If (tx > 88) And (tx < 138) Then
                Label17.Text = "A (65)"
                Label18.Text = "a"
                Label19.Text = "STOP"
                Label20.Text = "A"
            End If
            If (tx > 157) And (tx < 207) Then
                Label17.Text = "S (83)"
                Label18.Text = "s"
                Label19.Text = "NOT"
                Label20.Text = "S"
            End If
            If (tx > 226) And (tx < 276) Then
                Label17.Text = "D (68)"
                Label18.Text = "d"
                Label19.Text = "STEP"
                Label20.Text = "D"
            End If
            If (tx > 296) And (tx < 346) Then
                Label17.Text = "F (70)"
                Label18.Text = "f"
                Label19.Text = "TO"
                Label20.Text = "F"
            End If
            If (tx > 364) And (tx < 415) Then
                Label17.Text = "G (71)"
                Label18.Text = "g"
                Label19.Text = "THEN"
                Label20.Text = "G"
            End If
            If (tx > 433) And (tx < 483) Then
                Label17.Text = "H (72)"
                Label18.Text = "h"
                Label19.Text = "^"
                Label20.Text = "H"
            End If
            If (tx > 502) And (tx < 552) Then
                Label17.Text = "J (74)"
                Label18.Text = "j"
                Label19.Text = "-"
                Label20.Text = "J"
            End If
            If (tx > 572) And (tx < 622) Then
                Label17.Text = "K (75)"
                Label18.Text = "k"
                Label19.Text = "+"
                Label20.Text = "K"
            End If
            If (tx > 639) And (tx < 689) Then
                Label17.Text = "L (76)"
                Label18.Text = "l"
                Label19.Text = "="
                Label20.Text = "L"
            End If
            If (tx > 706) And (tx < 756) Then
                Label17.Text = "ENTER (13)"
                Label18.Text = "ENTER"
                Label19.Text = "-"
                Label20.Text = "-"
            End If

        End If

        ' The two modifier areas have hover text like the keys, although a click on them toggles a
        ' latch rather than pressing a key.
        If (ty > 413) And (ty < 453) Then
            If (tx > 40) And (tx < 102) Then
                Label17.Text = "SHIFT (16)"
                Label18.Text = "CAPS SHIFT"
                Label19.Text = "E MODE"
                Label20.Text = "-"
            End If
            If (tx > 121) And (tx < 171) Then
                Label17.Text = "Z (90)"
                Label18.Text = "z"
                Label19.Text = ":"
                Label20.Text = "Z"
            End If
            If (tx > 191) And (tx < 241) Then
                Label17.Text = "X (88)"
                Label18.Text = "x"
                Label19.Text = "£"
                Label20.Text = "X"
            End If
            If (tx > 259) And (tx < 309) Then
                Label17.Text = "C (67)"
                Label18.Text = "c"
                Label19.Text = "?"
                Label20.Text = "C"
            End If
            If (tx > 329) And (tx < 379) Then
                Label17.Text = "V (86)"
                Label18.Text = "v"
                Label19.Text = "/"
                Label20.Text = "V"
            End If
            If (tx > 398) And (tx < 448) Then
                Label17.Text = "B (66)"
                Label18.Text = "b"
                Label19.Text = "*"
                Label20.Text = "B"
            End If
            If (tx > 467) And (tx < 517) Then
                Label17.Text = "N (78)"
                Label18.Text = "n"
                Label19.Text = ","
                Label20.Text = "N"
            End If
            If (tx > 536) And (tx < 586) Then
                Label17.Text = "M (77)"
                Label18.Text = "m"
                Label19.Text = "."
                Label20.Text = "M"
            End If

            If (tx > 606) And (tx < 656) Then
                Label17.Text = "CTRL (17)"
                Label18.Text = "SYMBOL SHIFT"
                Label19.Text = "-"
                Label20.Text = "E MODE"
            End If

            If (tx > 673) And (tx < 760) Then
                Label17.Text = "SPACE (32)"
                Label18.Text = "BREAK SPACE"
                Label19.Text = "-"
                Label20.Text = "-"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the port list on each click, so adapters plugged in after start-up appear. Clearing
    ''' first stops old names from repeating. The selected PortName is left unchanged.
    ''' </summary>
    Private Sub CommsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommsToolStripMenuItem.Click
        Dim ports() As String

        ComPortToolStripMenuItem.DropDownItems.Clear()
        ports = IO.Ports.SerialPort.GetPortNames()

        For Each port As String In ports
            ComPortToolStripMenuItem.DropDownItems.Add(port, Nothing, AddressOf MenuItemClicked)
        Next


    End Sub

    ''' <summary>
    ''' Releases the slot that MouseDown pressed and ends any modifier latch that a real key has
    ''' used.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp

        Dim key As Byte
        key = keylistzx(mouseButton)
        keystatus(key) = 1

        ' A real key ends a latch. After a shift click and then a click on Z, MouseDown sends Z
        ' and shift together, and this release frees both. A shift click alone (mouseButton 255)
        ' keeps cs at 0 across its release.
        If (cs = 0) And (mouseButton <> 255) Then cs = 1
        If (ss = 0) And (mouseButton <> 255) Then ss = 1
        ' Latching both modifiers resets them. Click shift, so cs becomes 0, then click control,
        ' so ss becomes 0. The second MouseDown sends both as pressed, and this release sets both
        ' back to 1.
        If (ss = 0) And (cs = 0) Then
            ss = 1
            cs = 1
        End If

        ' The modifier slots are written after the resets above, so the frame reflects the
        ' un-latched state.
        keystatus(keylistzx(Keys.ControlKey)) = ss
        keystatus(keylistzx(Keys.ShiftKey)) = cs


        sOut(2) = (1 * keystatus(37)) Or (2 * keystatus(38)) Or (4 * keystatus(39)) Or (8 * keystatus(40)) Or (16 * keystatus(41)) Or 192
        sOut(3) = (1 * keystatus(26)) Or (2 * keystatus(27)) Or (4 * keystatus(28)) Or (8 * keystatus(29)) Or (16 * keystatus(30)) Or 192
        sOut(4) = (1 * keystatus(13)) Or (2 * keystatus(14)) Or (4 * keystatus(15)) Or (8 * keystatus(16)) Or (16 * keystatus(17)) Or 192
        sOut(5) = (1 * keystatus(0)) Or (2 * keystatus(1)) Or (4 * keystatus(2)) Or (8 * keystatus(3)) Or (16 * keystatus(4)) Or 192
        sOut(6) = (1 * keystatus(9)) Or (2 * keystatus(8)) Or (4 * keystatus(7)) Or (8 * keystatus(6)) Or (16 * keystatus(5)) Or 192
        sOut(7) = (1 * keystatus(22)) Or (2 * keystatus(21)) Or (4 * keystatus(20)) Or (8 * keystatus(19)) Or (16 * keystatus(18)) Or 192
        sOut(8) = (1 * keystatus(35)) Or (2 * keystatus(34)) Or (4 * keystatus(33)) Or (8 * keystatus(32)) Or (16 * keystatus(31)) Or 192
        sOut(9) = (1 * keystatus(46)) Or (2 * keystatus(45)) Or (4 * keystatus(44)) Or (8 * keystatus(43)) Or (16 * keystatus(42)) Or 192

        Dim changed = 0
        For i = 0 To 11
            If lastsOut(i) <> sOut(i) Then changed = 1
        Next

        ' Bytes 0, 1 and 11 go out with the values another handler last wrote, as in MouseDown.
        If (changed = 1) And (Connected = 1) Then
            writeFrame()
        End If

        If keystatus(keylistzx(Keys.ShiftKey)) = 1 Then
            Label21.BackColor = Color.Green
            Label21.ForeColor = Color.Green
        Else
            Label21.BackColor = Color.LimeGreen
            Label21.ForeColor = Color.LimeGreen
        End If

        If keystatus(keylistzx(Keys.ControlKey)) = 1 Then
            Label22.BackColor = Color.Maroon
            Label22.ForeColor = Color.Maroon
        Else
            Label22.BackColor = Color.Red
            Label22.ForeColor = Color.Red
        End If

        ' The snapshot is taken after the indicators are updated. Only the frame bytes are
        ' compared on the next event.
        For i = 0 To 11
            lastsOut(i) = sOut(i)
        Next

    End Sub


End Class
