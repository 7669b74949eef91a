Imports Xunit
Imports CommonResources.My.Resources

' Job 24: the library's Resources module and BypassCallback.
Public Class ResourcesTests
    <Fact>
    Public Sub Resources_ReturnStringsImagesAndIcons()
        ' String.Format shows the resource text carries a {0} slot for the error's detail, and the
        ' next assertion checks that no placeholder is left unfilled.
        Dim text = String.Format(Resources.AnErrorOccurred, "disk full")
        Assert.Contains("disk full", text)
        Assert.DoesNotContain("{0}", text)
        Assert.False(String.IsNullOrEmpty(Resources.ABackupOfDatabaseWillBeCreated))
        Using logo = Resources.DratelioLogo454x83
            Assert.Equal(454, logo.Width)
        End Using
        ' For the icon, only a width above zero is checked, not an exact size.
        Using icon = Resources.WA
            Assert.True(icon.Width > 0)
        End Using
    End Sub

    <Fact>
    Public Sub Bypass_TellsUnderscoreValues()
        ' The first three arguments are the same in both calls, so only the leading underscore of
        ' the last value decides the result.
        Assert.True(CommonResources.BypassCallback.Bypass("s", "f", "k", "_internal"))
        Assert.False(CommonResources.BypassCallback.Bypass("s", "f", "k", "Shown"))
    End Sub
End Class
