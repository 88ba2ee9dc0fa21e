Imports System.Drawing.Printing
Imports System.Net
Imports Draberio.MapControl.UI

''' <summary>Issue jobs: export and print the map, draw on it, and a WMS background.</summary>
Public Class OutputTests

    Private Function PolygonMap() As MapControl
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.Redraw()
        Return map
    End Function

    <Fact>
    Public Sub ExportDialogWritesTheMapInTheChosenFormatAndSize()
        Dim map As MapControl = PolygonMap()
        Dim file As String = Path.Combine(TempDir, "export.png")
        Dim d As New ExportDialog With {.MapControl = map}
        ' The handler fills in the dialog and clicks OK. The assertions below show that format
        ' index 2 writes a PNG and size index 2 writes 800 by 600, twice the control's 400 by 300.
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              Find(Of ComboBox)(f, "ComboBoxFormat").SelectedIndex = 2
                                              Find(Of ComboBox)(f, "ComboBoxSize").SelectedIndex = 2
                                              Find(Of TextBox)(f, "TextBoxFile").Text = file
                                              ClickButton(f, "OK")
                                          End Sub)
        Using img As New Bitmap(file)
            Assert.Equal(Imaging.ImageFormat.Png.Guid, img.RawFormat.Guid)
            Assert.Equal(New Size(800, 600), img.Size)
            ' The polygon fill colour must appear in the file, so the layer was drawn into the
            ' larger export image.
            Assert.True(HasColor(img, map.MapLayers(0).FillColor))
        End Using
        ' The control's own display is back at its size.
        Assert.True(map.Redraw())
        Assert.Equal(New Size(400, 300), CanvasImage(map).Size)
    End Sub

    <Fact>
    Public Sub PrintStoreAndRestoreTheMap()
        Dim map As MapControl = PolygonMap()
        ' PreviewPrintController renders pages to in-memory images instead of sending them to a
        ' printer, so the first page can be read as a bitmap.
        Dim doc As New PrintDocument With {.PrintController = New PreviewPrintController}
        map.MapDisplay.Print(doc)
        Dim page As New Bitmap(CType(doc.PrintController, PreviewPrintController).GetPreviewPageInfo()(0).Image)
        Assert.True(HasColor(page, map.MapLayers(0).FillColor), "printed")


        ' Store keeps a copy of the drawn canvas. The red square painted next through
        ' CreateGraphics is covered again by Restore, which brings pixel (5, 5) back to white.
        map.MapDisplay.Store()
        Using g As Graphics = map.MapDisplay.CreateGraphics
            g.FillRectangle(Brushes.Red, 0, 0, 10, 10)
        End Using
        Assert.Equal(Color.Red.ToArgb, CanvasImage(map).GetPixel(5, 5).ToArgb)
        map.MapDisplay.Restore()
        Assert.Equal(Color.White.ToArgb, CanvasImage(map).GetPixel(5, 5).ToArgb)
    End Sub

    <Fact>
    Public Sub WmsBackgroundIsRequestedForTheViewAndShownBehindTheMap()
        Dim port As Integer
        ' Binding to port 0 lets the system pick a free loopback port. The socket is closed at
        ' once so that HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim query As String = Nothing
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        ' BeginGetContext is called once, so only one request is answered. The callback records
        ' the query string and replies with a new 4 by 4 bitmap, whose pixels are all transparent,
        ' saved as PNG.
        listener.BeginGetContext(Sub(ar)
                                     Dim c As HttpListenerContext = listener.EndGetContext(ar)
                                     query = c.Request.Url.Query
                                     Using png As New Bitmap(4, 4), ms As New MemoryStream
                                         png.Save(ms, Imaging.ImageFormat.Png)
                                         c.Response.ContentType = "image/png"
                                         c.Response.OutputStream.Write(ms.ToArray, 0, CInt(ms.Length))
                                     End Using
                                     c.Response.Close()
                                 End Sub, Nothing)
        Dim map As MapControl = PolygonMap()
        Dim loaded As Integer = 0, offThread As Boolean = False
        AddHandler map.WMSLoaded, Sub(s, e)
                                      loaded += 1
                                      ' offThread becomes True if any WMSLoaded call arrives off
                                      ' the control's thread, because Or keeps an earlier True.
                                      offThread = offThread Or map.InvokeRequired
                                  End Sub
        ' The BBOX in the URL is replaced by the view's extent, and WIDTH and HEIGHT are added
        ' from the 400 by 300 canvas, as the query assertion shows.
        map.BackgroundWMS = "http://127.0.0.1:" & port & "/wms?SERVICE=WMS&LAYERS=x&BBOX=0,0,1,1"
        map.Redraw()
        Dim until As Date = Date.Now.AddSeconds(10)
        ' The background is loaded asynchronously, so messages are pumped for up to 10 seconds
        ' until WMSLoaded fires.
        Do While loaded = 0 AndAlso Date.Now < until
            Pump(50)
        Loop
        listener.Stop()
        Assert.Equal(1, loaded)
        With map.MapDisplay.DisplayExtent
            Assert.Equal("?SERVICE=WMS&LAYERS=x&BBOX=" & .XMin & "," & .YMin & "," & .XMax & "," & .YMax & "&WIDTH=400&HEIGHT=300", query)
        End With
        Assert.NotNull(map.MapCanvas.BackgroundImage)
        ' Alpha 0 at pixel (1, 1) shows that the canvas image is transparent where there are no
        ' features, so the background image behind it shows through.
        Assert.Equal(0, CInt(CanvasImage(map).GetPixel(1, 1).A))

        ' Nothing answers now: the failed request still reports.
        map.SetDisplayExtent(0, 0, 10, 10)
        map.Redraw()
        until = Date.Now.AddSeconds(10)
        Do While loaded = 1 AndAlso Date.Now < until
            Pump(50)
        Loop
        Assert.Equal(2, loaded)
        ' The response is handled on the control's own thread.
        Assert.False(offThread)
        Pump(200)
        Assert.Equal(Cursors.Hand, map.Cursor)
    End Sub
End Class

