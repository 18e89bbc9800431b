Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as the program joins it: shows the form, raises its events, clicks its menu, and
''' reads the frames that the serial stand-in's far end prints into $SERIAL_FRAMES.
''' </summary>
Module Driver

    Public Const Released As String = "1 2 223 223 223 223 223 223 223 223 0 195"

    Function Shown() As Form1
        Dim form As New Form1()
        form.Show()
        Pump(200)
        Return form
    End Function

    ''' <summary>A shown form connected to /dev/ttyUSB0 whose last frame sent is all released.</summary>
    Function Connected() As Form1
        Dim form = Shown()
        Connect(form)
        Assert.Equal({Released}, FramesOf(Sub() Release(form, Keys.None)))
        Return form
    End Function

    Sub Pump(milliseconds As Integer)
        Dim stopAt = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While DateTime.Now < stopAt
    End Sub

    ''' <summary>Raises a control's event through its protected On method, as Windows Forms does.</summary>
    Sub Raise(target As Control, eventName As String, args As EventArgs)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    Sub Press(form As Form1, key As Keys)
        Raise(form, "KeyDown", New KeyEventArgs(key))
    End Sub

    Sub Release(form As Form1, key As Keys)
        Raise(form, "KeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>Puts the pointer at (x, y) from the form's Location, as the picture handlers measure it.</summary>
    Sub PointAt(form As Form1, x As Integer, y As Integer)
        Cursor.Position = New Point(form.Location.X + x, form.Location.Y + y)
    End Sub

    Function Mouse() As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
    End Function

    Sub Choose(form As Form1, port As String)
        For Each item As ToolStripItem In form.ComPortToolStripMenuItem.DropDownItems
            If item.Text = port Then item.PerformClick()
        Next
    End Sub

    Sub Connect(form As Form1)
        form.CommsToolStripMenuItem.PerformClick()
        Choose(form, "/dev/ttyUSB0")
        form.ConnectToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>The all-released frame with the given (byte, value) pairs put in.</summary>
    Function Frame(ParamArray byteAndValue() As Integer) As String
        Dim bytes = Released.Split(" "c)
        For i = 0 To byteAndValue.Length - 1 Step 2
            bytes(byteAndValue(i)) = byteAndValue(i + 1).ToString()
        Next
        Return String.Join(" ", bytes)
    End Function

    ''' <summary>Runs the action and returns the frames that reach the far end meanwhile.</summary>
    Function FramesOf(action As Action) As String()
        Dim path = Environment.GetEnvironmentVariable("SERIAL_FRAMES")
        Dim before = File.ReadAllLines(path).Length
        action()
        Pump(400)
        Return File.ReadAllLines(path).Skip(before).ToArray()
    End Function

End Module
