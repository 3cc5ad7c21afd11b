' Holds the one shared cConfig for the library. LoadConfig or LoadConfigOleDb creates it and opens
' its connection, and UnloadConfig disposes it and clears the reference. Other code reads it
' through Config, which is Nothing before loading and after unloading.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Namespace Config
	Public Module Common

		Private p_objConfig As cConfig

		Public ReadOnly Property Config() As cConfig
			Get
				Return Common.p_objConfig
			End Get
		End Property
		Public Sub LoadConfig(ByVal strConnectionString As String)
			Dim objCil As New CIL.a.a
			objCil.a = "a"
			p_objConfig = New cConfig(strConnectionString)
		End Sub

		<EditorBrowsable(EditorBrowsableState.Never)> _
		Public Sub LoadConfigOleDb(ByVal strConnectionString As String)
			Dim objCil As New CIL.a.a
			objCil.a = "a"
			p_objConfig = New cConfig(New System.Data.OleDb.OleDbConnection(strConnectionString))
		End Sub
		Public Sub UnloadConfig()
			Config.Dispose()
			Common.p_objConfig = Nothing
		End Sub
	End Module
End Namespace
