Imports System.Diagnostics
Imports NutritionAtHand.KR

''' <summary>About, Register and the help pages (jobs 7, 8, 10).</summary>
Public Class DialogTests
    Inherits Harness

    Private main As MainForm

    Public Sub New()
        Start(main)
    End Sub

    <Fact>
    Public Sub AboutShowsTheStatusAndEachWayOutClosesIt()
        For Each way As Action(Of About) In {Sub(a As About) a.Button2.PerformClick(), Sub(a As About) a.Button1.PerformClick(), Sub(a As About) a.MenuItem2.PerformClick()}
            Dim status As String = Nothing
            Answer(AddressOf main.MIAbout.PerformClick, Sub(f)
                                                            status = CType(f, About).DemoLab.Text
                                                            way(CType(f, About))
                                                        End Sub)
            Assert.Equal("Demo, 15 Days Left", status)
        Next
    End Sub

    <Fact>
    Public Sub RegisterRefusesTheKeyStoresItAndCancelStoresNothing()
        Dim owner As String = Nothing, shown As String = Nothing, key As String = Nothing
        Dim register = Function(typed As String, finish As Boolean)
                           Return Answer(AddressOf main.MIRegister.PerformClick,
                                         Sub(f)
                                             Dim dialog = CType(f, About)
                                             owner = dialog.RegName.Text
                                             shown = dialog.KeyBox.Text
                                             dialog.KeyBox.Text = typed
                                             If finish Then dialog.Button2.PerformClick() Else dialog.Button1.PerformClick()
                                         End Sub)
                       End Function
        Assert.Equal({"Registration UnSuccessful"}, register("KEY-42", True))
        Assert.Equal(Environment.UserName, owner)
        Assert.Empty(register("OTHER", False))
        Assert.Equal("KEY-42", shown)
        main.CheckRegdat(key)
        Assert.Equal("KEY-42", key)
        Assert.Equal(1, main.ReadPID())
    End Sub

    <Fact>
    Public Sub HelpMenusOpenTheirPagesInTheDeviceBrowser()
        ' The browser is found on PATH: this one writes down the address it is given.
        Dim bin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "browser-" & Process.GetCurrentProcess().Id)).FullName
        Dim pages = Path.Combine(bin, "pages")
        File.WriteAllText(Path.Combine(bin, "iexplore.exe"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & pages & vbLf)
        Process.Start("chmod", "+x " & bin & "/iexplore.exe").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim opened = Function(job As Action)
                         job()
                         For tries = 1 To 400
                             If File.Exists(pages) Then Exit For
                             Threading.Thread.Sleep(25)
                         Next
                         Dim page = File.ReadAllLines(pages).Single()
                         File.Delete(pages)
                         Return page
                     End Function
        Dim folder = "file://" & Path.GetDirectoryName(FoodFile)
        Assert.Equal(folder & "\main.htm", opened(AddressOf main.MenuItem3.PerformClick))
        Assert.Equal(folder & "\Nutrients.htm", opened(AddressOf main.MenuItem15.PerformClick))
        Assert.Equal(folder & "\Help\HealthAtHandRegister.htm",
                     opened(Sub() Answer(AddressOf main.MIAbout.PerformClick, Sub(f)
                                                                                  CType(f, About).MenuItem4.PerformClick()
                                                                                  f.Close()
                                                                              End Sub)))
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(FoodFile), "Help", "HealthAtHandRegister.htm")))
    End Sub
End Class
