' Maps a module key to one of the shared module routines through a delegate and runs that routine
' on request. The constructor resolves the key once through selectModuleDelegate. If no delegate
' results, the key is cleared, so a getKey result of Nothing marks an unusable instance.
' startThread calls the delegate with Invoke, so the routine runs on the calling thread and
' startThread returns only after it finishes.
Option Compare Text
Imports daldatro.library.web.classBrowserSupport

Namespace tortefen.modules
Public	Class  classModuleThread

	' EIGENSCHAFTEN


	Protected	sKey			As	String
	Protected	objDelegate	As	delegateModule

	Public	Delegate Sub	delegateModule()


	' EIGENE METHODEN


	Public	Sub	New(sKey As String)
		Me.sKey				= sKey
		objDelegate		= selectModuleDelegate(sKey)
		If objDelegate Is Nothing	Then
			Me.sKey			= Nothing
		End If
	End Sub

	Public	Function	getKey()	As	String
		Return	sKey
	End Function

	Public	Function	isDelegatGuilty()	As	Boolean
		Dim	bReturn	As	Boolean = False
		If objDelegate IsNot Nothing	Then
			bReturn	= True
		End If
		Return	bReturn
	End Function

	Public	Sub	startThread()
		If isDelegatGuilty()	Then
			objDelegate.Invoke()
		End If
	End Sub

	Public	Shared	Function	selectModuleDelegate(sKey As String)	As	delegateModule
		Dim	objReturn	As	delegateModule = Nothing
		' Option Compare Text makes these key matches case-insensitive, so "#f0103" also selects
		' the search form. "#F0101" and "#F0102" match but leave the result Nothing, so the
		' constructor clears their key, as it does for unknown keys.
		Select Case sKey
			Case "#F0101", "#F0102"
			Case "#F0103"
				objReturn	= New delegateModule(AddressOf executeModuleF0103)
			Case "#F0201"
				objReturn	= New delegateModule(AddressOf executeModuleF0201)
		End Select
		Return	objReturn
	End Function

	Public	Shared	Sub	executeModuleF0101()
	End Sub

	Public	Shared	Sub	executeModuleF0102()
	End Sub

	Public	Shared	Sub	executeModuleF0103()
		Dim	frmModule	As New frmModuleKLUsearchform(enumBrowserType.brwstDefault)
		frmModule.ShowDialog()
		frmModule.Dispose()
	End Sub

	Public	Shared	Sub	executeModuleF0201()
		System.Diagnostics.Process.Start("calc.exe")
	End Sub

End Class
End Namespace
