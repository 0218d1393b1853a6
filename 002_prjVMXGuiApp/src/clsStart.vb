''' <summary>
''' Stores the host object and paths given to startUp, shows the main form modally and disposes it
''' even if an error occurs, then asks the host object to redraw its arrows. Any exception skips the
''' redraw, appears in a message box and is logged.
''' </summary>
Public Class clsStart
	Private m_vmsObj As Object
	Private m_rootPath As String
	Private m_iconListFilePath As String
	Private m_cfgForm As Form
	Private Sub Main()
		' フォームを作成します。
		initApp()

		m_cfgForm = New frmMain(m_vmsObj, m_rootPath, m_iconListFilePath)
		' はじめに表示するフォームを指定します
		Try
			m_cfgForm.ShowDialog()
		Finally
			m_cfgForm.Dispose()
		End Try
		m_vmsObj.reDrawAllArrow()
	End Sub
	Public Sub startUp(ByVal vmsObj As Object, ByVal rootPath As String,
	  ByVal iconListFilePath As String)
		DeleteLogFile()
		Log("startUp(vmsObj, """ & rootPath & """, """ & iconListFilePath & """)")
		Me.m_vmsObj = vmsObj
		Me.m_rootPath = rootPath
		Me.m_iconListFilePath = iconListFilePath
		Try
			Main()
		Catch ex As Exception
			MsgBox(ex.Message)
			Log(ex.ToString)
		End Try
	End Sub

End Class
