''' <summary>
''' Checks the licence window through the program's own forms and the Dialogs timer, on a fresh
''' Databook made by the constructor. A start whose stored user name and access code do not match,
''' and each pasted code that does not match, give one "No valid license detected." message each. In
''' both cases the licence window stays open, nothing is saved and no main or launcher window opens
''' behind it. The Tools &gt; Licensing entries of the Settings and main windows show the agreement
''' text without any message, and OK disposes the window.
''' </summary>
Public Class LicensingTests
    Inherits DatabookTest

    Public Sub New()
        MakeDatabook()
    End Sub

    <Fact>
    Public Sub StartWithoutLicenceRefusesAndOpensNothingBehindIt()
        SavePASetting("UserName", "31.12.2099 Someone")
        SavePASetting("AccessCode", "abcde")
        Forms.FrmLicensing.Visible = True
        Assert.Equal({"No valid license detected."}, Said)
        Assert.True(Forms.FrmLicensing.Visible)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is FrmMain Or TypeOf f Is FrmAppselect)
    End Sub

    <Fact>
    Public Sub PastedCodeThatDoesNotMatchIsRefusedOnSet()
        Forms.FrmLicensing.Visible = True
        ' Said is cleared once the window is shown, so that only the two Set clicks below are
        ' counted.
        Said.Clear()
        Forms.FrmLicensing.txbEnterAccessCode.Text = "Username:" & vbCrLf & "31.12.2099 Someone" & vbCrLf & "AccessCode:" & vbCrLf & "abcde"
        Forms.FrmLicensing.btnSet.PerformClick()
        ' The usual form, each keyword with its value on one line, the access code last.
        Forms.FrmLicensing.txbEnterAccessCode.Text = "Username: someone" & vbCrLf & "AccessCode: abc123"
        Forms.FrmLicensing.btnSet.PerformClick()
        Assert.Equal({"No valid license detected.", "No valid license detected."}, Said)
        Assert.True(Forms.FrmLicensing.Visible)
        ' A refused code leaves the stored user name as the base constructor set it, empty, and
        ' bLicOK false.
        Assert.Equal("", GetPASetting("UserName"))
        Assert.False(Forms.FrmLicensing.bLicOK)
    End Sub

    <Fact>
    Public Sub SettingsWindowShowsTheAgreementWithoutCheckingAndOkClosesIt()
        Forms.FrmSettingsChecks.Visible = True
        Forms.FrmSettingsChecks.LicensingToolStripMenuItem.PerformClick()
        Dim frm As FrmLicensing = Forms.FrmLicensing
        Assert.StartsWith("LICENSE AGREEMENT", frm.TextBox1.Text)
        Assert.Empty(Said)
        frm.btnOk.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub MainWindowToolsLicensingShowsTheAgreement()
        Forms.FrmMain.Visible = True
        Forms.FrmMain.LicensingToolStripMenuItem.PerformClick()
        Dim frm As FrmLicensing = Forms.FrmLicensing
        Assert.True(frm.Visible)
        Assert.StartsWith("LICENSE AGREEMENT", frm.TextBox1.Text)
        frm.btnOk.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
