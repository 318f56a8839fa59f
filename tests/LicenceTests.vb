''' <summary>
''' Builds a 256-token licence string, decodes it with DecodeLic, and passes the resulting address
''' to the private CheckLic through reflection.
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub DecodeLicTakesSixInvertedTokensAndCheckLicRefusesAForeignAddress()
        ' 0F:1E:2D:3C:4B:5A has the multicast bit set, so no network adapter has it.
        Dim tokens = Enumerable.Repeat("A7", 256).ToArray()
        ' Each of these six tokens is the bitwise complement of one address byte, in order.
        tokens(13) = "F0"
        tokens(26) = "E1"
        tokens(42) = "D2"
        tokens(67) = "C3"
        tokens(121) = "B4"
        tokens(190) = "A5"
        Dim form = Global.WinDME920.My.MyProject.Forms.frmMain

        Dim mac = form.DecodeLic(String.Join(" ", tokens))

        Assert.Equal("0F:1E:2D:3C:4B:5A", mac)
        Assert.False(CBool(Program.Run(form, "CheckLic", mac)))
    End Sub
End Class
