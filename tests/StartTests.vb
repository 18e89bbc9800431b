''' <summary>
''' Checks Form1 as first shown, before any connection: its title, the Comms menu entries, visible
''' panels, the disconnected indicator and the sizes of the six pictures. It also checks the help
''' labels that name the key under the pointer.
''' </summary>
Public Class StartTests

    <Fact>
    Sub StartOpensTheWindowWithItsPicturesShowingDisconnected()
        Using form = Shown()
            Assert.Equal("Emulator Keyboard App", form.Text)
            Assert.Equal("Comms", form.MenuStrip1.Items(0).Text)
            Assert.Equal({"Com Port", "Connect", "Disconnect"}, form.CommsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            Assert.True(form.Panel1.Visible AndAlso form.Label21.Visible AndAlso form.Label22.Visible)
            Assert.True(form.PictureBox3.Visible)
            Assert.False(form.PictureBox2.Visible)

            Dim sizes = {New Size(768, 320), New Size(204, 25), New Size(204, 25), New Size(370, 50), New Size(56, 41), New Size(56, 41)}
            Dim boxes = {form.PictureBox1, form.PictureBox2, form.PictureBox3, form.PictureBox4, form.PictureBox5, form.PictureBox6}
            For i = 0 To 5
                Assert.Equal(sizes(i), boxes(i).Image.Size)
            Next
            ' Pixel (0, 0) is sampled from each indicator image; two different colours, neither of
            ' them black, show that both images loaded with distinct content.
            Dim connected = CType(form.PictureBox2.Image, Bitmap).GetPixel(0, 0)
            Dim disconnected = CType(form.PictureBox3.Image, Bitmap).GetPixel(0, 0)
            Assert.NotEqual(connected, disconnected)
            Assert.NotEqual(Color.Black.ToArgb(), connected.ToArgb())
            Assert.NotEqual(Color.Black.ToArgb(), disconnected.ToArgb())
        End Using
    End Sub

    <Fact>
    Sub HelpPanelShowsTheKeyUnderThePointer()
        Using form = Shown()
            PointAt(form, 90, 290)
            ' MouseMove reads the pointer set by PointAt, so (90, 290) lands on the same Q key
            ' that PictureTests presses.
            Raise(form.PictureBox1, "MouseMove", Mouse())
            Assert.Equal({"Q (81)", "q", "<=", "Q"}, {form.Label17.Text, form.Label18.Text, form.Label19.Text, form.Label20.Text})

            ' The pointer is not moved for PictureBox5; its help shows F1 with placeholder text in
            ' the other three labels.
            Raise(form.PictureBox5, "MouseMove", Mouse())
            Assert.Equal({"F1 (112)", " ", "NONE", "NONE"}, {form.Label17.Text, form.Label18.Text, form.Label19.Text, form.Label20.Text})
        End Using
    End Sub

End Class
