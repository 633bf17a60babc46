Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms

Public Class FrmLicensing

    Public bLicOK As Boolean
    Public bCheck As Boolean
    Public bView As Boolean
    Private Sub TxbEnterAccessCode_TextChanged(sender As Object, e As EventArgs) Handles txbEnterAccessCode.TextChanged

    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        'If views and license exists, activate FrmMain.
        'If viewing from FrmAbout then just close this window
        If bLicOK Then
            FrmMain.Text = sAppName & " " & sAppVer & " " & sCaption
            FrmMain.Visible = True
            Me.Close()
        Else
            Me.Close()
        End If
        bView = False
    End Sub

    Private Sub FrmLicensing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'this code loads on startup. 
        TextBox1.Text = "LICENSE AGREEMENT " & vbCrLf & "You should carefully read the following terms and conditions before "
        TextBox1.AppendText("using this software. By proceeding the installation process indicates")
        TextBox1.AppendText("your acceptance of thus license agreement and warranty." & vbCrLf)
        TextBox1.AppendText("DISCLAIMER OF WARRANTY" & vbCrLf)
        TextBox1.AppendText("THIS SOFTWARE AND THE ACCOMPANYING FILES ARE DELIVERED 'As Is' AND" & vbCrLf)
        TextBox1.AppendText("WITHOUT WARRANTIES AS TO PERFORMANCE OR MERCHANTABILITY OR ANY" & vbCrLf)
        TextBox1.AppendText("OTHER WARRANTIES WHETHER EXPRESSED OR IMPLIED." & vbCrLf)
        TextBox1.AppendText("YOU USE THIS SOFTWARE AT YOUR OWN RISK. THE AUTHOR WON'T BE")
        TextBox1.AppendText("LIABLE FOR DATA LOSS, DAMAGES, LOSS OF PROFITS OR ANY OTHER")
        TextBox1.AppendText("KIND OF LOSS WHILE USING OR MISUSING THIS SOFTWARE.")

        Label2.Text = "" 'reset
        If bCheck = False Then
            'check if you are a registered user: if yes, run the software. if no, ask to buy
            Dim sReg As String
            Dim sPass As String
            Dim sMsg As String = Nothing
            sReg = GetPASetting("UserName")
            sPass = GetPASetting("AccessCode")

            If IsLic(sReg, sPass, sMsg) = True Then
                If bView = False Then
                    ' if this is a registered version, then do the normal startup of the app.
                    bDebug = GetPASettingAsBool("DebugMode")
                    If bDebug Then
                        FrmAppselect.Visible = True
                    Else
                        FrmMain.Visible = True
                    End If

                    Me.Close() 'close current window. 
                End If

            Else

                MsgBox(sMsg)


            End If


        End If
    End Sub

    Private Sub BtnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        Dim sUserName As String
        Dim sAcessCode As String
        Dim sMsg As String = Nothing
        Dim sinput As String

        sinput = txbEnterAccessCode.Text
        sUserName = AccessCode.ReturnUserName(sinput)
        sAcessCode = AccessCode.ReturnACode(sinput)


        'Check if the user name matches the Access Code provided by the user
        If IsLic(sUserName, sAcessCode, sMsg) = True Then
            bLicOK = True
            SavePASetting("UserName", sUserName)
            SavePASetting("AccessCode", sAcessCode)
            Me.Text = sAppName & " " & sAppVer & " " & sCaption
            Label2.Text = "License ok."
        Else
            MsgBox(sMsg)
        End If

        bView = False
    End Sub

    Private Sub frmLicensing_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        'To handle if the close button is clicked early
        bCheck = False
        bView = False
    End Sub

    Private Function IsLic(ByVal sReg As String, ByVal sPasscode As String, ByRef sMsg As String) As Boolean
        'FIRST COMPARE THE ACCESS CODE AGAINST THE USERNAME
        Try
            Dim iLeft As Integer
            Dim sRegNew As String
            sRegNew = AccessCode.GetUserNameFromTimeCode(sReg)
            IsLic = False
            Dim vType As Stc.VersionType
            Dim sRegHash As String = AccessCode.BASE64SHA1(sReg)
            Dim sPassHash As String = AccessCode.BASE64SHA1(sPasscode)
            If sRegHash = sPasscode Then
                iLeft = CalcDaysLeft(sReg)
                If iLeft > 0 Then
                    sCaption = " Registered to " & sRegNew & ", " & iLeft & " days left."
                    vType = Stc.VersionType.Full
                    IsLic = True
                Else
                    'day 0 or less, lic has expired. We need a new one.
                    sMsg = "License expired. Please request a new one."
                    vType = Stc.VersionType.Nolic
                End If
            Else
                'incorrect license passcode 
                sMsg = "No valid license detected."
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CalcDaysLeft(ByRef sPass As String) As Integer
        'counts days left on the license
        Dim dtToday As Date
        Dim dtProduct As Date
        Try
            dtToday = Now() 'daily updating
            CalcDaysLeft = -1 'make the message distinct so we know when the error happened
            If Len(sPass) > 0 Then
                dtProduct = AccessCode.GetDateFromUserName(sPass)
                CalcDaysLeft = CInt(DateDiff("d", dtToday, dtProduct))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            CalcDaysLeft = -1
        End Try
    End Function
End Class
