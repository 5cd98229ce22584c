<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class WaitMSGTests
    <Fact>
    Public Sub MainShowsTheWaitScreenWithItsArtUntilClosed()
        Dim driver As New FormDriver
        Dim images As Object() = Nothing
        driver.Run(AddressOf WaitMSG.Main,
                   Sub(f)
                       Dim w As WaitMSG = CType(f, WaitMSG)
                       ' The art and icon are read inside the callback, before Close, while the
                       ' form and its named controls still exist.
                       images = {CType(w.Controls("PctLOAD1"), PictureBox).Image,
                                 CType(w.Controls("PictureBox1"), PictureBox).Image, w.Icon}
                       w.Close()
                   End Sub)
        Assert.Empty(driver.Errors)
        Assert.IsType(Of WaitMSG)(driver.Shown)
        ' Each of the two pictures and the window icon must be loaded, so any missing art resource
        ' fails here.
        Assert.DoesNotContain(Nothing, images)
        Assert.True(driver.Shown.IsDisposed)
    End Sub
End Class
