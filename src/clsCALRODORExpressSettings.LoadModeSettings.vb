' Reads saved settings from the registry into the class's member fields, in four groups: mode and
' device settings, three library document and file pairs, a sheets value and a versions value.
' Every value goes through the same two steps. LoadRegistryValue is called with the value's
' registry name, the shared result string, the field's current value and mstrError, and a False
' return is raised as an exception. A non-empty result then overwrites the field, through
' ConvertBoolean for flags or implicit conversion for integers, while an empty result leaves the
' field as it was. Each method returns True only when all its values load, sets mstrMessage to
' "Settings loaded." in that case, and otherwise leaves the failure text in mstrError.
Partial Public Class clsCALRODORExpressSettings

	'Additions for CALRODORExpress 6.0 so that we have one less database to sync

	Public Function LoadModeSettings() As Boolean
		' One result string serves every setting in turn, and each If below reads it straight
		' after the LoadRegistryValue call for that setting.
		Dim strResult As String
		Try
			strResult = ""
			' The message is cleared first, so after a False return mstrMessage is empty rather
			' than left over from an earlier successful load.
			mstrMessage = ""
			'MODE INDEX
			If LoadRegistryValue(mstrRegNmModeIndex, strResult, mintModeIndex, mstrError) = False Then Throw New System.Exception(mstrError)
			' mintModeIndex is an integer, so the text is converted implicitly. "3" stores 3,
			' while text that is not a number, such as "abc", raises a cast exception that the
			' Catch turns into a False return.
			If Not strResult = "" Then mintModeIndex = strResult

			'MODE
			If LoadRegistryValue(mstrRegNmMode, strResult, strMode, mstrError) = False Then Throw New System.Exception(mstrError)
			' Only a non-empty result replaces mstrMode; an empty one keeps whatever the field
			' already held.
			If Not strResult = "" Then mstrMode = strResult

			'SLSMNNO
			If LoadRegistryValue(mstrRegNmSlsmnNo, strResult, mstrSlsmnNo, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrSlsmnNo = strResult

			'CUSTNO
			If LoadRegistryValue(mstrRegNmCustNo, strResult, mstrCustNo, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrCustNo = strResult

			'ALLOWCR
			If LoadRegistryValue(mstrRegNmAllowCR, strResult, mblnAllowCR, mstrError) = False Then Throw New System.Exception(mstrError)
			' Flags go through ConvertBoolean rather than implicit conversion, so which spellings
			' count as true or false is decided by that helper.
			If Not strResult = "" Then mblnAllowCR = ConvertBoolean(strResult)

			'REASONS
			If LoadRegistryValue(mstrRegNmReasons, strResult, mstrReasons, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrReasons = strResult

			'DEFAULTCREDITSTOUM1
			If LoadRegistryValue(mstrRegNmDefaultCreditsToUM1, strResult, mblnDefaultCreditsToUM1, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnDefaultCreditsToUM1 = ConvertBoolean(strResult)

			'CORPCUSTNOS
			If LoadRegistryValue(mstrRegNmCorpCustNos, strResult, mstrCorpCustNos, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrCorpCustNos = strResult

			'ALLOWLABELS
			If LoadRegistryValue(mstrRegNmAllowLabels, strResult, mblnAllowLabels, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowLabels = ConvertBoolean(strResult)

			'ALLOWAUTOLABELS
			If LoadRegistryValue(mstrRegNmAllowAutoLabels, strResult, mblnAllowAutoLabels, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowAutoLabels = ConvertBoolean(strResult)

			'ALLOWRETAILINV
			If LoadRegistryValue(mstrRegNmAllowRetailInv, strResult, mblnAllowRetailInv, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowRetailInv = ConvertBoolean(strResult)

			'ALLOWPREBOOKS
			If LoadRegistryValue(mstrRegNmAllowPrebooks, strResult, mblnAllowPrebooks, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowPrebooks = ConvertBoolean(strResult)

			'ALLOWPRICECHG
			If LoadRegistryValue(mstrRegNmAllowPriceChg, strResult, mblnAllowPriceChg, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowPriceChg = ConvertBoolean(strResult)

			'ALLOWROUTES
			If LoadRegistryValue(mstrRegNmAllowRoutes, strResult, mblnAllowRoutes, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowRoutes = ConvertBoolean(strResult)

			'ALLOWPOS
			If LoadRegistryValue(mstrRegNmAllowPOs, strResult, mblnAllowPOs, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowPOs = ConvertBoolean(strResult)

			'MULTIPLEWAREHOUSE
			If LoadRegistryValue(mstrRegNmMultipleWarehouse, strResult, mblnMultipleWarehouse, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnMultipleWarehouse = ConvertBoolean(strResult)

			'WAREHOUSES
			If LoadRegistryValue(mstrRegNmWarehouses, strResult, mstrWarehouses, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrWarehouses = strResult

			'CLEARSCANNER
			If LoadRegistryValue(mstrRegNmClearScanner, strResult, mblnClearScanner, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnClearScanner = ConvertBoolean(strResult)

			'AutoUpdateFiles
			If LoadRegistryValue(mstrRegNmAutoUpdateFiles, strResult, mblnAutoUpdateFiles, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAutoUpdateFiles = ConvertBoolean(strResult)

			'AllowUnit1
			If LoadRegistryValue(mstrRegNmAllowUnit1, strResult, mblnAllowUnit1, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowUnit1 = ConvertBoolean(strResult)

			'AllowUnit2
			If LoadRegistryValue(mstrRegNmAllowUnit2, strResult, mblnAllowUnit2, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowUnit2 = ConvertBoolean(strResult)

			'AllowUnit3
			If LoadRegistryValue(mstrRegNmAllowUnit3, strResult, mblnAllowUnit3, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowUnit3 = ConvertBoolean(strResult)

			'AllowUnit4
			If LoadRegistryValue(mstrRegNmAllowUnit4, strResult, mblnAllowUnit4, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnAllowUnit4 = ConvertBoolean(strResult)

			'DEVICEINDEX
			If LoadRegistryValue(mstrRegNmDeviceIndex, strResult, mintDeviceIndex, mstrError) = False Then Throw New System.Exception(mstrError)
			' This uses the same implicit integer conversion as the mode index, so non-numeric
			' text ends the whole load with False.
			If Not strResult = "" Then mintDeviceIndex = strResult

			'DEVICECODE
			If LoadRegistryValue(mstrRegNmDeviceCode, strResult, mstrDeviceCode, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrDeviceCode = strResult

			'RCVCODE
			If LoadRegistryValue(mstrRegNmRCVCode, strResult, mstrRCVCode, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrRCVCode = strResult

			'DISPLAYTICKER
			If LoadRegistryValue(mstrRegNmDspTicker, strResult, mblnDisplayTicker, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnDisplayTicker = ConvertBoolean(strResult)

			'LABELPRINTING
			If LoadRegistryValue(mstrRegNmLabelPrinting, strResult, mblnLabelPrinting, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mblnLabelPrinting = ConvertBoolean(strResult)

			'LABELEXPIRES
			If LoadRegistryValue(mstrRegNmLabelExpires, strResult, mstrLabelExpires, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLabelExpires = strResult

			'LABELSERVER
			If LoadRegistryValue(mstrRegNmLabelServer, strResult, mstrLabelServer, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLabelServer = strResult

			'AuthUser
			If LoadRegistryValue(mstrRegNmAuthUser, strResult, mstrAuthUser, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrAuthUser = strResult

			'AuthPass
			If LoadRegistryValue(mstrRegNmAuthPass, strResult, mstrAuthPass, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrAuthPass = strResult

			'LicenseKey
			If LoadRegistryValue(mstrRegNmLicenseKey, strResult, mstrLicenseKey, mstrError) = False Then Throw New System.Exception(mstrError)
			' This is the last setting in the group, so reaching the next line means every earlier
			' value loaded without failure.
			If Not strResult = "" Then mstrLicenseKey = strResult

			' The message is set only after all settings have loaded, so it marks a complete load.
			mstrMessage = "Settings loaded."
			Return True
		Catch ex As Exception
			' For registry failures, the exception text is the same text LoadRegistryValue left in
			' mstrError. Conversion failures also land here, so their text replaces it.
			mstrError = ex.Message
			' No exception leaves this method, so callers must test the Boolean result and read
			' mstrError on False.
			Return False
		End Try
	End Function

	''' <summary>
	''' Loads three library pairs with the same read-then-keep-if-empty steps, reading each document
	''' entry before its file entry.
	''' </summary>
	Public Function LoadLibrarySettings() As Boolean
		Try
			Dim strResult As String
			strResult = ""
			' Clearing the message here means a failure in this group cannot leave behind a
			' success message from an earlier call to another Load method.
			mstrMessage = ""
			'LIBDOC1
			If LoadRegistryValue(mstrRegNmLibDoc1, strResult, mstrLibDoc1, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibDoc1 = strResult

			'LIBFILE1
			If LoadRegistryValue(mstrRegNmLibFile1, strResult, mstrLibFile1, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibFile1 = strResult

			'LIBDOC2
			If LoadRegistryValue(mstrRegNmLibDoc2, strResult, mstrLibDoc2, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibDoc2 = strResult

			'LIBFILE2
			If LoadRegistryValue(mstrRegNmLibFile2, strResult, mstrLibFile2, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibFile2 = strResult

			'LIBDOC3
			If LoadRegistryValue(mstrRegNmLibDoc3, strResult, mstrLibDoc3, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibDoc3 = strResult

			'LIBFILE3
			If LoadRegistryValue(mstrRegNmLibFile3, strResult, mstrLibFile3, mstrError) = False Then Throw New System.Exception(mstrError)
			If Not strResult = "" Then mstrLibFile3 = strResult

			' The message is reached only when all six library entries have loaded.
			mstrMessage = "Settings loaded."
			Return True
		Catch ex As Exception
			' The same failure handling as the mode settings applies: the error text is kept and
			' False is returned.
			mstrError = ex.Message
			Return False
		End Try
	End Function

	''' <summary>
	''' Reads the single sheets setting, using the same failure and empty-value rules as the larger
	''' groups.
	''' </summary>
	Public Function LoadSheetSettings() As Boolean
		Try
			Dim strResult As String
			strResult = ""
			mstrMessage = ""
			'SHEETS
			If LoadRegistryValue(mstrRegNmSheets, strResult, mstrSheets, mstrError) = False Then Throw New System.Exception(mstrError)
			' An empty result keeps the existing mstrSheets, so a missing entry does not blank it.
			If Not strResult = "" Then mstrSheets = strResult

			mstrMessage = "Settings loaded."
			Return True
		Catch ex As Exception
			' The caller learns of a failure only through the False result and mstrError.
			mstrError = ex.Message
			Return False
		End Try
	End Function

	''' <summary>
	''' Reads the single versions setting, following the same pattern as LoadSheetSettings.
	''' </summary>
	Public Function LoadVersionSettings() As Boolean
		Try
			Dim strResult As String
			strResult = ""
			mstrMessage = ""
			'VERSIONS
			If LoadRegistryValue(mstrRegNmVersions, strResult, mstrVersions, mstrError) = False Then Throw New System.Exception(mstrError)
			' A non-empty result replaces mstrVersions as-is, with no conversion.
			If Not strResult = "" Then mstrVersions = strResult

			mstrMessage = "Settings loaded."
			Return True
		Catch ex As Exception
			' Like the other methods, this catches every exception and reports it through
			' mstrError.
			mstrError = ex.Message
			Return False
		End Try
	End Function

End Class
