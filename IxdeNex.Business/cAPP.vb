Imports System.IO
Imports System.Net

Public Class cAPP
	''' <summary>
	''' Captured once when the instance is created; SetRestarting writes this ID to the
	''' action.restart file.
	''' </summary>
	Public CurrentProcessID As Integer = Process.GetCurrentProcess.Id
	Public CurrentProcessName As String = Process.GetCurrentProcess.ProcessName

	Private _path As String = ""
	Private _hostName As String
	Private _hostIP As String

	Private _appName As String
	Private _appPrefix As String
	Private _Version As String
	Private _VersionDate As Integer
	Private _VersionBuild As Integer
	Private _Restarting As Boolean
	Private _Closing As Boolean

	' Caminho do executavel
	Public ReadOnly Property Path As String

		Get
			' Cached once found. On failure _path stays empty and the lookup runs again on the
			' next read.
			If String.IsNullOrEmpty(_path) Then
				Try
					_path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
				Catch ex As Exception

				End Try

			End If
			Return _path
		End Get
	End Property


	Public ReadOnly Property HostName As String
		Get
			Return _hostName
		End Get
	End Property

	Public ReadOnly Property HostIP As String
		Get
			Return _hostIP
		End Get
	End Property


	Public ReadOnly Property AppName As String
		Get
			Return _appName
		End Get
	End Property
	Public ReadOnly Property AppPrefix As String
		Get
			Return _appPrefix
		End Get
	End Property

	Public ReadOnly Property Versao As String
		Get
			Return _Version
		End Get
	End Property

	Public ReadOnly Property VersaoDate As Integer
		Get
			Return _VersionDate
		End Get
	End Property

	Public ReadOnly Property VersaoBuild As Integer
		Get
			Return _VersionBuild
		End Get
	End Property

	Public ReadOnly Property VersaoValue As Long
		Get
			Try

				If IsNumeric(Versao.ToString.Replace(".", "")) Then
					Return CLng(Versao.ToString.Replace(".", ""))
				End If
			Catch ex As Exception

			End Try

			Return 0L
		End Get
	End Property


	Property Restarting As Boolean
		Get
			Return _Restarting
		End Get
		Set(value As Boolean)
			_Restarting = value
		End Set
	End Property

	Property Closing As Boolean
		Get
			Return _Closing
		End Get
		Set(value As Boolean)
			_Closing = value
		End Set
	End Property

	''' <summary>
	''' True once SetRestarting or SetClosing has run, or either flag has been set directly.
	''' </summary>
	Public ReadOnly Property Exiting As Boolean
		Get
			Return Restarting OrElse Closing
		End Get
	End Property

	Public Sub SetAppInfo(ByVal appName As String, ByVal appPrefix As String)
		Try
			_appName = appName
			' Ensures one trailing underscore: "TX" becomes "TX_", and "TX_" stays as is. An
			' empty or Nothing prefix throws and is swallowed, leaving _appPrefix unset after
			' _appName is already set.
			_appPrefix = CStr(IIf(appPrefix.Substring(appPrefix.Length - 1, 1) = "_", appPrefix, appPrefix & "_"))
		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' The prefix is normalised the same way as in the two-argument overload. A bad prefix throws
	''' before SetVersion, so the version and host fields stay unset.
	''' </summary>
	Public Sub SetAppInfo(ByVal appName As String, ByVal appPrefix As String, ByVal executingAssembly As System.Reflection.Assembly)

		Try
			_appName = appName
			_appPrefix = CStr(IIf(appPrefix.Substring(appPrefix.Length - 1, 1) = "_", appPrefix, appPrefix & "_"))

			SetVersion(executingAssembly)
		Catch ex As Exception

		End Try

	End Sub

	Public Sub SetVersion(ByVal executingAssembly As System.Reflection.Assembly)
		Try
			' Any failure, including the host lookup, resets all version and host fields
			' together.
			_Version = FileVersionInfo.GetVersionInfo(executingAssembly.Location).FileVersion
			' Both helpers return 0 instead of throwing, so they never push SetVersion into its
			' reset branch.
			_VersionDate = GetDateNumberFromVersion(_Version)
			_VersionBuild = GetBuildNumberFromVersion(_Version)

			_hostName = Dns.GetHostName
			_hostIP = Common.GetIPv4Address.ToString


		Catch ex As Exception
			_Version = String.Empty
			_VersionDate = 0
			_VersionBuild = 0

			_hostName = ""
			_hostIP = ""

		End Try
	End Sub

	Public Function GetDateNumberFromVersion(ByVal Version As String) As Integer
		Try
			Dim ValueAux() As String

			ValueAux = Version.Split(".")
			If ValueAux.Count = 4 AndAlso IsNumeric(ValueAux(0)) AndAlso IsNumeric(ValueAux(1)) AndAlso IsNumeric(ValueAux(2)) Then
				Return CInt(Right("00" & ValueAux(0), 2) & Right("00" & ValueAux(1), 2) & Right("00" & ValueAux(2), 2))
			End If
		Catch ex As Exception
		End Try
		Return 0

	End Function

	Public Function GetBuildNumberFromVersion(ByVal Version As String) As Integer
		Try
			Dim ValueAux() As String

			ValueAux = Version.Split(".")
			If ValueAux.Count = 4 AndAlso IsNumeric(ValueAux(3)) Then
				Return CInt(ValueAux(3))
			End If
		Catch ex As Exception
		End Try
		Return 0

	End Function


	Public Sub SetRestarting()
		Restarting = True

		' The process ID is written as text into action.restart.
		SaveCommandFile("action.restart", CurrentProcessID)
	End Sub

	Public Sub SetClosing()
		Closing = True

	End Sub


	''' <summary>
	''' Shared, so the folder comes from Common.App.Path rather than from this instance's Path. An
	''' empty Path places the file under a root-relative "\" path.
	''' </summary>
	Public Shared Sub SaveCommandFile(ByVal FileName As String, ByVal Texto As String)
		Try

			Dim FilePath As String = Common.App.Path & "\" & FileName
			Dim Tw As StreamWriter
			' Deleting first leaves only the latest text in the file. All IO errors are
			' ignored.
			If (File.Exists(FilePath)) Then
				File.Delete(FilePath)
			End If

			' Checked again because a failed delete would throw into the Catch. Reaching this line
			' means the file is gone and will be created fresh.
			If Not File.Exists(FilePath) Then
				Tw = File.CreateText(FilePath)
				Tw.WriteLine(Texto)
				Tw.Flush()
				Tw.Close()
			End If
		Catch ex As Exception
		End Try

	End Sub


End Class
