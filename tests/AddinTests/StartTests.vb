''' <summary>
''' Checks the first ribbon load without a licence. Only the activation group is visible and the
''' seven tool groups are hidden. The settings file in the roaming application-data folder exists
''' with a non-empty Products value.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub RibbonLoad_WithoutLicence_ShowsOnlyActivationGroup()
        Dim rb As RibbonWe = AddinHost.Ribbon
        Assert.True(rb.grpActivation.Visible)
        For Each grp In {rb.grpRange, rb.grpString, rb.grpFormula, rb.grpAdjustment, rb.grpInternalDataTool, rb.grpPartsManagement, rb.grpExternalDataTool}
            Assert.False(grp.Visible)
        Next
        Dim sSettings = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel", "SystemSettingsAddinTool.xml")
        Assert.True(File.Exists(sSettings))
        Assert.NotEqual("", New evnobexSettings(sSettings).GetValue("Products"))
    End Sub

End Class
