Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SidePaneTests
    ''' <summary>
    ''' Each click toggles SplitContainer1's left panel and gives the button a new image sized like
    ''' ImageList1's images, while that list keeps exactly two images.
    ''' </summary>
    <Fact>
    Public Sub SidePaneButtonHidesThenShowsTheLeftPane()
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        Dim before As System.Drawing.Image = f.ToolStripButton1.Image

        f.ToolStripButton1.PerformClick()
        Assert.True(f.SplitContainer1.Panel1Collapsed)
        Assert.NotSame(before, f.ToolStripButton1.Image)
        Assert.Equal(f.ImageList1.ImageSize, f.ToolStripButton1.Image.Size)

        f.ToolStripButton1.PerformClick()
        Assert.False(f.SplitContainer1.Panel1Collapsed)
        Assert.Equal(2, f.ImageList1.Images.Count)
    End Sub
End Class
