Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    <Fact>
    Public Sub StartOpensForm1AndEndsWhenItCloses()
        ' These locals are set by the Idle handler on the worker thread and read only after Join
        ' returns.
        Dim formType As Type = Nothing, caption As String = Nothing, label As String = Nothing
        Dim run As New Thread(
            Sub()
                ' Idle fires once the message loop started by the entry point is waiting, so the
                ' first open form exists by then; the formType check makes the handler act only
                ' once, and closing the form ends the loop.
                AddHandler Application.Idle,
                    Sub()
                        If formType IsNot Nothing OrElse Application.OpenForms.Count = 0 Then Return
                        Dim form = Application.OpenForms(0)
                        formType = form.GetType()
                        caption = form.Text
                        label = form.Controls("Button1").Text
                        form.Close()
                    End Sub
                ' Running the program's entry point with no arguments blocks this thread until its
                ' form closes.
                GetType(vbdsge03.Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
            End Sub)
        run.Start()
        Assert.True(run.Join(60000))
        Assert.Equal(GetType(vbdsge03.Form1), formType)
        Assert.Equal("VB DSGE 03 ", caption)
        Assert.Equal("計算せよ", label)
    End Sub

    <Fact>
    Public Sub ClickDrawsConsumptionPathInRedOverBlackAxis()
        Using form As New vbdsge03.Form1()
            form.Show()
            form.Refresh()
            Application.DoEvents()
            Dim box = form.Controls("PictureBox1")
            ' Before the click, the box must show no red rows and must not be black at (0, 100).
            Dim blank = Capture(box)
            Assert.Empty(RedRows(blank))
            Assert.NotEqual(Color.Black.ToArgb(), blank.GetPixel(0, 100).ToArgb())

            CType(form.Controls("Button1"), Button).PerformClick()
            Dim shot = Capture(box)
            Dim rows = RedRows(shot)
            ' The red path must reach the top rows and come down near row 100, but never past 101,
            ' while row 100 stays a black axis across the first 300 pixels.
            Assert.Contains(rows, Function(y) y <= 2)
            Assert.Contains(rows, Function(y) y >= 90 AndAlso y < 100)
            Assert.DoesNotContain(rows, Function(y) y > 101)
            For x = 0 To Math.Min(300, shot.Width) - 1
                Assert.Equal(Color.Black.ToArgb(), shot.GetPixel(x, 100).ToArgb())
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies screen pixels, so the form must be shown, painted and uncovered when this is called.
    ''' </summary>
    Private Shared Function Capture(box As Control) As Bitmap
        Dim shot As New Bitmap(box.Width, box.Height)
        Using g = Graphics.FromImage(shot)
            g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, box.Size)
        End Using
        Return shot
    End Function

    ''' <summary>
    ''' Returns each row index holding at least one strongly red pixel (R &gt; 200, G &lt; 80, B
    ''' &lt; 80), in ascending order; Exit For stops at the first hit so a row is listed only once.
    ''' </summary>
    Private Shared Function RedRows(shot As Bitmap) As List(Of Integer)
        Dim rows As New List(Of Integer)
        For y = 0 To shot.Height - 1
            For x = 0 To shot.Width - 1
                Dim p = shot.GetPixel(x, y)
                If p.R > 200 AndAlso p.G < 80 AndAlso p.B < 80 Then rows.Add(y) : Exit For
            Next
        Next
        Return rows
    End Function

End Class
