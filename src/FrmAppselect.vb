' Launcher form: on load it puts the app name and version in its title and connects to the
' database named by the DefaultDB setting, warning if that fails. Each button then shows another
' form and either keeps this form open, hides it or closes it; two buttons first fill shared table
' lists, directly or through SetTables.
Imports DxDBTweaker.Stc

Public Class FrmAppselect

	Private Sub FrmAppselect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Text = sAppName & " " & sAppVer

		strDBFilename = GetPASetting("DefaultDB")
		If Not SetDBConn(strDBFilename) Then
			MsgBox("Could not establish a connection to '" & strDBFilename & "'. Please use Browse to select another database.")
			Return
		End If
	End Sub

	Private Sub BtnTweaker_Click(sender As Object, e As EventArgs) Handles BtnTweaker.Click
		FrmMain.Visible = True
	End Sub

	Private Sub BtnPartsLoad_Click(sender As Object, e As EventArgs) Handles BtnPartsLoad.Click
		' Passes on this form's title (app name and version) before this form closes.
		FrmPartsLoad.Text = Text
		FrmPartsLoad.Visible = True
		Me.Close()
	End Sub

	Private Sub BtnFindparts_Click(sender As Object, e As EventArgs) Handles BtnFindparts.Click
		FrmFindAndEdit.Visible = True
		Visible = False
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		' ReDim to 5 gives six slots, indices 0 through 5, one per table name below.
		ReDim sTblsToShow(5)
		sTblsToShow(0).s1 = "Audio"
		sTblsToShow(1).s1 = "Capacitor"
		sTblsToShow(2).s1 = "IC_PQ"
		sTblsToShow(3).s1 = "Inductor"
		sTblsToShow(4).s1 = "Oscillator"
		sTblsToShow(5).s1 = "Resistor"
		FrmFindByPartNumber.Visible = True
		Return
	End Sub

	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		FrmProjects.bLoad = True
		FrmProjects.Visible = True
	End Sub

	Private Sub FrmAppselect_Closed(sender As Object, e As EventArgs) Handles Me.Closed
	End Sub

	Private Sub FrmAppselect_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
	End Sub

	Private Sub BtnFindAndEdit_Click(sender As Object, e As EventArgs) Handles BtnFindAndEdit.Click
		' Closing first still lets SetTables and the showing of FrmFindAndEdit run in this
		' handler.
		Me.Close()

		SetTables()

		FrmFindAndEdit.Visible = True
	End Sub

End Class
