''' <summary>
''' Calls the form's private LoadConfig by reflection against WinDMEconfig.xml in the program
''' folder, first with no file and then with a hand-written one; Dispose frees the shared default
''' form instance after each test.
''' </summary>
Public Class ConfigTests
    Implements IDisposable

    Private ReadOnly form As Global.WinDME920.frmMain = Global.WinDME920.My.MyProject.Forms.frmMain

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub LoadConfigWritesDefaultsThenReadsAnExistingFile()
        Dim path = Global.WinDME920.My.MyProject.Application.Info.DirectoryPath & "/WinDMEconfig.xml"
        File.Delete(path)
        Program.Run(form, "LoadConfig")
        Assert.Contains("<dmeName>Contoso Funktechnik AG</dmeName>", File.ReadAllText(path))
        Assert.Equal("COM1", form.myCfg.ComPort)

        ' The file sets only three elements, so this pass also shows that LoadConfig accepts a
        ' partial file and takes its values over the defaults.
        File.WriteAllText(path, "<windmecfg><ComPort>COM3</ComPort><CloseOld>1</CloseOld><dmeName>Leitstelle Nord</dmeName></windmecfg>")
        Program.Run(form, "LoadConfig")
        Assert.Equal("Leitstelle Nord", form.myCfg.dmeName)
        Assert.Equal(1, form.myCfg.CloseOld)
        Assert.Equal("COM3", form.myCfg.ComPort)
    End Sub
End Class
