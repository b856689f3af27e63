''' <summary>
''' Option > Set Default CII Hanger and Material, and Option > Design Option for CII Hangers.
''' </summary>
Public Class DefaultsTests

    ''' <summary>The hanger table numbers of a converted model.</summary>
    Private Shared Function Tables(ByVal folder As String) As String
        Dim lines = ConversionTests.Miscellaneous(folder)
        Return lines(lines.Count - 6).Trim()
    End Function

    Private Shared Function TwoHangers(ByVal first As Integer, ByVal second As Integer, Optional ByVal material As String = "A106 Grade B") As ModModel
        Dim model = Supported(4, HangerData(first))
        model.MaterialDesc = material
        model.Elements(3).DType = 4
        model.Elements(3).SupportData = HangerData(second)
        Return model
    End Function

    <Fact>
    Public Sub FoundHangerAndMaterialAreWrittenWithTheDesignOption()
        hanger_design_option = 0
        Dim folder = Transfer(TwoHangers(3, 2, "a312 tp304"))
        Assert.Equal("3            2", Tables(folder))
        Assert.Equal({6.0, 6.0}, Block(folder, "MISCEL_1").Take(2))
        Assert.Equal("", Log(folder))
    End Sub

    <Fact>
    Public Sub EachDesignOptionIsAddedToTheTableNumber()
        hanger_design_option = 0
        kp_cii_main.mnu_extended_range.Checked = False
        kp_cii_main.mnu_cold_load.Checked = False
        kp_cii_main.mnu_hot_load.Checked = False
        Dim model = Supported(4, HangerData(1))
        kp_cii_main.mnu_extended_range.PerformClick()
        Assert.Equal("101", Tables(Transfer(model)))
        kp_cii_main.mnu_cold_load.PerformClick()
        Assert.Equal("201", Tables(Transfer(model)))
        kp_cii_main.mnu_hot_load.PerformClick()
        Assert.Equal("401", Tables(Transfer(model)))
        kp_cii_main.mnu_hot_load.PerformClick()
        Assert.Equal("1", Tables(Transfer(model)))
    End Sub

    <Fact>
    Public Sub UnmatchedHangerAndMaterialTakeTheChosenDefaults()
        hanger_design_option = 0
        Transfer(New ModModel())
        s_default.Hanger.SelectedItem = "Lisega"
        s_default.Material.SelectedItem = "Austenitic Stainless"
        Try
            Dim folder = Transfer(TwoHangers(2, 9, "Alloy 20"))
            Assert.Equal("2            3", Tables(folder))
            Assert.Equal({6.0, 6.0}, Block(folder, "MISCEL_1").Take(2))
            Assert.Contains("Hanger corresponding to CAEPIPE Hanger Type 'Local catalog' is not available. Hence replaced with Default Hanger - Lisega", Log(folder))
            Assert.Contains("Material corresponding to CAEPIPE Material description 'Alloy 20' is not available. Hence replaced with Default Material - Austenitic Stainless", Log(folder))
        Finally
            s_default.Hanger.SelectedItem = "Anvil"
            s_default.Material.SelectedItem = "Low Carbon Steel"
        End Try
        Assert.Equal(1, hanger_type)
        Assert.Equal(1, material_type)
    End Sub
End Class
