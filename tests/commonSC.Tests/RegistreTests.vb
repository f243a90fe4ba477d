Imports commonSC
Imports Microsoft.Win32

' Registry read/write (Registre), under HKCU/HKLM Software\Scaff'CAD\SC10.
Public Class RegistreTests
    Inherits CommonSCTest

    <Fact>
    Public Sub ReadWriteAndDefaults()
        TestEnv.NewInstall()
        Registre.SetKeyValueSC("DEC_Clou", "TRUE", RegistryValueKind.String)
        Assert.Equal("TRUE", Registre.GetKeyValueSC("DEC_Clou"))
        ' SetKeyValue and GetKeyValue take a full subkey path, here a subkey below MyKey.
        Registre.SetKeyValue(Commun.MyKey & "\NOEMI_ENT", "Haut", "12", RegistryValueKind.String)
        Assert.Equal("12", Registre.GetKeyValue(Commun.MyKey & "\NOEMI_ENT", "Haut"))
        ' missing values give their defaults
        Assert.Equal("0", Registre.GetKeyValueSC("MAJAuto"))
        ' Serial is in neither hive after NewInstall, yet the machine read gives this default.
        Assert.Equal("0000-000000-0000", Registre.GetKeyValueLMSC("Serial"))
        Assert.Equal("", Registre.GetKeyValueSC("CSC_Client"))
        Registre.DelKeySC("DEC_Clou")
        ' After DelKeySC the flag reads as its default FALSE, not the TRUE written before.
        Assert.Equal("FALSE", Registre.GetKeyValueSC("DEC_Clou"))
    End Sub

    <Fact>
    Public Sub MachineValueFallsBackToTheUserOneAndKeepsIt()
        TestEnv.NewInstall()
        ' Path exists only for the user after NewInstall; the machine read returns it and copies
        ' it into HKLM, as the next line checks.
        Assert.Equal(TestEnv.Install, Registre.GetKeyValueLMSC("Path"))
        Assert.Equal(TestEnv.Install, Registry.LocalMachine.OpenSubKey(Commun.MyKey).GetValue("Path"))
        Registre.SetKeyValueSC("Path", "autre", RegistryValueKind.String)
        Assert.Equal(TestEnv.Install, Registre.GetKeyValueLMSC("Path")) ' the machine value comes first
    End Sub

End Class
