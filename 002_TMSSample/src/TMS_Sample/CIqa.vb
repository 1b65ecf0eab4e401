' Runs image quality checks on a scanning device. CIqa reads its settings and device objects from
' a shared CProperty, pushes the settings to the driver's IQA object, and later copies each test's
' outcome into a CIqaResult. CIqaParam is a plain holder whose getter names match the ones CIqa
' reads from CProperty. CIqaResult holds one outcome value per test. Init must run before
' SetIqaSetting or GetIqaResult, because both dereference the stored CProperty. GetIqaResult reads
' results for whatever transaction number CProperty holds at the time of the call.
Option Explicit On

Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample

	''' <summary>
	''' Keeps no state besides the CProperty reference. Every device object and setting comes
	''' through that reference, so changes made to CProperty between calls are seen on the next
	''' call.
	''' </summary>
	Friend Class CIqa
		''' <summary>
		''' Source of the device, the IQA objects and all settings; Nothing until Init stores a
		''' value.
		''' </summary>
		Private m_objProperty As CProperty

		Public Sub New()
			' Leaving the reference empty means a method called before Init throws
			' NullReferenceException at its first dereference.
			m_objProperty = Nothing
		End Sub

		''' <summary>
		''' Only stores the reference and always returns SUCCESS. It does not check objProperty for
		''' Nothing, so passing Nothing only fails later, in SetIqaSetting or GetIqaResult.
		''' </summary>
		Public Function Init(objProperty As CProperty) As ErrorCode
			Dim errcode As ErrorCode = ErrorCode.SUCCESS

			m_objProperty = objProperty

			Return errcode
		End Function

		''' <summary>
		''' Configures IQA with two driver calls around a parameter copy. First, the object from
		''' GetMfIqa is passed with FT_SET. Next, its fields are filled from CProperty. Finally,
		''' GetMfIqa's result is passed again with FT_MEAS. If the first call fails, the method
		''' returns before any field is written; if the second fails, its driver code is returned
		''' unchanged.
		''' </summary>
		Public Function SetIqaSetting() As ErrorCode
			Dim errcode As ErrorCode = ErrorCode.SUCCESS

			' Set Iqa Detect Function
			errcode = m_objProperty.GetMfDevice().SCNMICRFunctionContinuously(m_objProperty.GetMfIqa(), FunctionType.FT_SET)

			If errcode <> ErrorCode.SUCCESS Then
				Return errcode
			End If

			' Iqa Parameter Setting
			m_objProperty.GetMfIqa().ErrorSelect = m_objProperty.GetIqaDetect()
			m_objProperty.GetMfIqa().ErrorEject = m_objProperty.GetIqaEjectPocket()
			' These three fields are written whatever the detect setting is, so the eject pocket
			' and resolution reach the driver even when detection is off.
			m_objProperty.GetMfIqa().Resolution = m_objProperty.GetResolution()

			' The cancel mode, the per-test switches and the image format are copied only when
			' detection is ES_ENABLE. With any other value, the IQA object keeps whatever those
			' fields already held from an earlier call.
			If m_objProperty.GetIqaDetect() = MfErrorSelect.ES_ENABLE Then
				m_objProperty.GetMfIqa().Cancel = m_objProperty.GetIqaCancel()
				m_objProperty.GetMfIqa().Undersize = m_objProperty.GetUnderSize()
				m_objProperty.GetMfIqa().Oversize = m_objProperty.GetOverSize()
				m_objProperty.GetMfIqa().Mincompressed = m_objProperty.GetMinCompressed()
				m_objProperty.GetMfIqa().Maxcompressed = m_objProperty.GetMaxCompressed()
				m_objProperty.GetMfIqa().Front_rear = m_objProperty.GetFrontRearImageMismatch()
				m_objProperty.GetMfIqa().Toolight = m_objProperty.GetImageTooLight()
				m_objProperty.GetMfIqa().Toodark = m_objProperty.GetImageTooDark()
				m_objProperty.GetMfIqa().Streaks = m_objProperty.GetHorizontalStreaksPresent()
				m_objProperty.GetMfIqa().Noise = m_objProperty.GetSpotNoise()
				m_objProperty.GetMfIqa().Focus = m_objProperty.GetOutOfFocus()
				m_objProperty.GetMfIqa().Corners = m_objProperty.GetFoldedTornCorner()
				m_objProperty.GetMfIqa().Edges = m_objProperty.GetFoldedTornEdge()
				m_objProperty.GetMfIqa().Framing = m_objProperty.GetFramingError()
				m_objProperty.GetMfIqa().Skew = m_objProperty.GetExcessiveSkew()
				m_objProperty.GetMfIqa().Carbon = m_objProperty.GetCarbonStripDetection()
				m_objProperty.GetMfIqa().Piggyback = m_objProperty.GetPiggyback()

				' The image format follows the colour depth: CD_COLOR_1_MONOCHROME selects TIFF,
				' and any other depth selects JPEG.
				If m_objProperty.GetIqaColorDepth() = com.epson.bank.driver.ColorDepth.CD_COLOR_1_MONOCHROME Then
					m_objProperty.GetMfIqa().ImageFormat = com.epson.bank.driver.Format.FORMAT_TIFF
				Else
					m_objProperty.GetMfIqa().ImageFormat = com.epson.bank.driver.Format.FORMAT_JPEG
				End If
			End If

			' Set Iqa Function
			errcode = m_objProperty.GetMfDevice().SCNMICRFunctionContinuously(m_objProperty.GetMfIqa(), FunctionType.FT_MEAS)

			' Both paths return errcode, so the caller always sees the result of the FT_MEAS call.
			If errcode <> ErrorCode.SUCCESS Then
				Return errcode
			End If

			Return errcode
		End Function

		''' <summary>
		''' Asks the driver for the current transaction's results, then copies each test's Result
		''' value into objIqaResult. The caller's object is filled in place and never replaced, even
		''' though it is passed ByRef. On a driver error, objIqaResult is left untouched and the
		''' error is returned.
		''' </summary>
		Public Function GetIqaResult(ByRef objIqaResult As CIqaResult) As ErrorCode
			Dim errcode As ErrorCode = ErrorCode.SUCCESS

			' A null argument returns before any device call, with the cast value -9999 in place
			' of a driver code.
			If objIqaResult Is Nothing Then
				Return CType(-9999, ErrorCode)
			End If

			' The transaction number selects which item's results are read. The driver writes them
			' into the object from GetMfIqaResult, and the copies below read them back from the
			' same getter.
			errcode = m_objProperty.GetMfDevice().GetIqaResult(m_objProperty.GetTransactionNumber(), m_objProperty.GetMfIqaResult())

			If errcode <> ErrorCode.SUCCESS Then
				Return errcode
			End If

			' Sixteen tests are copied one to one. The partial image value in CIqaResult is not
			' set here, so it keeps its earlier value, which is MF_IQA_NOT_TESTED for a new
			' object.
			objIqaResult.SetUnderSize(m_objProperty.GetMfIqaResult().UndersizeImage.Result)
			objIqaResult.SetOverSize(m_objProperty.GetMfIqaResult().OversizeImage.Result)
			objIqaResult.SetMinCompressed(m_objProperty.GetMfIqaResult().MinCompressedImageSize.Result)
			objIqaResult.SetMaxCompressed(m_objProperty.GetMfIqaResult().MaxCompressedImageSize.Result)
			objIqaResult.SetFrontRearImageMismatch(m_objProperty.GetMfIqaResult().FrontRearImageMismatch.Result)
			objIqaResult.SetImageTooLight(m_objProperty.GetMfIqaResult().ImageTooLight.Result)
			objIqaResult.SetImageTooDark(m_objProperty.GetMfIqaResult().ImageTooDark.Result)
			objIqaResult.SetHorizontalStreaksPresent(m_objProperty.GetMfIqaResult().HorizontalStreaksPresent.Result)
			' The target setter keeps the SetSpotNosise name defined in CIqaResult, so renaming
			' either side needs both changed.
			objIqaResult.SetSpotNosise(m_objProperty.GetMfIqaResult().ExcessiveSpotNoise.Result)
			objIqaResult.SetOutOfFocus(m_objProperty.GetMfIqaResult().ImageOutOfFocus.Result)
			objIqaResult.SetFoldedTornCorner(m_objProperty.GetMfIqaResult().FoldedTornDocCorners.Result)
			objIqaResult.SetFoldedTornEdge(m_objProperty.GetMfIqaResult().FoldedTornDocEdges.Result)
			objIqaResult.SetFramingError(m_objProperty.GetMfIqaResult().DocFramingError.Result)
			objIqaResult.SetExcessiveSkew(m_objProperty.GetMfIqaResult().ExcessiveDocSkew.Result)
			objIqaResult.SetCarbonStripDetection(m_objProperty.GetMfIqaResult().CarbonStripDetection.Result)
			objIqaResult.SetPiggyback(m_objProperty.GetMfIqaResult().Piggyback.Result)

			Return errcode
		End Function
	End Class

	''' <summary>
	''' Plain container for IQA settings, with one getter and one setter per field. No value is
	''' validated, so anything passed in, including an enum value cast from an integer, is stored
	''' and returned as given.
	''' </summary>
	Public Class CIqaParam
		''' <summary>
		''' Detect switch. Its getter name matches the one CIqa checks before copying the per-test
		''' switches.
		''' </summary>
		Private m_eIqaDetect As MfErrorSelect

		''' <summary>
		''' Colour depth. CIqa's matching getter maps monochrome to TIFF and every other depth to
		''' JPEG.
		''' </summary>
		Private m_eColorDepth As com.epson.bank.driver.ColorDepth

		Private m_eCancel As MfCancel

		''' <summary>
		''' Eject pocket. CIqa copies its matching getter to the driver whether or not detection is
		''' enabled.
		''' </summary>
		Private m_eEjectPocket As MfEject

		''' <summary>
		''' Each MfIqaTest field from here down switches one quality test, and each has a matching
		''' result field in CIqaResult.
		''' </summary>
		Private m_eUnderSize As MfIqaTest

		Private m_eOverSize As MfIqaTest

		Private m_eMinCompressed As MfIqaTest

		Private m_eMaxCompressed As MfIqaTest

		Private m_eFrontRearImageMismatch As MfIqaTest

		Private m_eImageTooLight As MfIqaTest

		Private m_eImageTooDark As MfIqaTest

		Private m_eStreaks As MfIqaTest

		Private m_eSpotNoise As MfIqaTest

		Private m_eOutOfFocus As MfIqaTest

		Private m_eFoldedTornCorner As MfIqaTest

		Private m_eFoldedTornEdge As MfIqaTest

		Private m_eFramingError As MfIqaTest

		Private m_eExcessiveSkew As MfIqaTest

		Private m_eCarbon As MfIqaTest

		Private m_ePiggyback As MfIqaTest

		''' <summary>
		''' Starts with detection at ES_DISABLE, monochrome depth and cancel off. Most test fields
		''' start at IQA_DISABLE, and the eject pocket is set from an integer cast to MfEject.
		''' </summary>
		Public Sub New()
			m_eIqaDetect = MfErrorSelect.ES_DISABLE
			m_eColorDepth = com.epson.bank.driver.ColorDepth.CD_COLOR_1_MONOCHROME
			m_eCancel = MfCancel.CNC_DISABLE
			m_eEjectPocket = CType(34, MfEject)
			m_eUnderSize = MfIqaTest.IQA_DISABLE
			m_eOverSize = MfIqaTest.IQA_DISABLE
			m_eMinCompressed = MfIqaTest.IQA_DISABLE
			m_eMaxCompressed = MfIqaTest.IQA_DISABLE
			m_eFrontRearImageMismatch = MfIqaTest.IQA_DISABLE
			m_eImageTooLight = MfIqaTest.IQA_DISABLE
			m_eImageTooDark = MfIqaTest.IQA_DISABLE
			m_eStreaks = MfIqaTest.IQA_DISABLE
			m_eSpotNoise = MfIqaTest.IQA_DISABLE
			m_eOutOfFocus = MfIqaTest.IQA_DISABLE
			m_eFoldedTornCorner = MfIqaTest.IQA_DISABLE
			m_eFoldedTornEdge = MfIqaTest.IQA_DISABLE
			m_eExcessiveSkew = MfIqaTest.IQA_DISABLE
			m_eCarbon = MfIqaTest.IQA_DISABLE
			m_ePiggyback = MfIqaTest.IQA_DISABLE
		End Sub

		''' <summary>
		''' Each setter overwrites its field with no checks, so a getter returns whatever value was
		''' set last.
		''' </summary>
		Public Sub SetIqaDetect(eIqaDetect As MfErrorSelect)
			m_eIqaDetect = eIqaDetect
		End Sub

		Public Function GetIqaDetect() As MfErrorSelect
			Return m_eIqaDetect
		End Function

		Public Sub SetIqaColorDepth(eColorDepth As com.epson.bank.driver.ColorDepth)
			m_eColorDepth = eColorDepth
		End Sub

		Public Function GetIqaColorDepth() As com.epson.bank.driver.ColorDepth
			Return m_eColorDepth
		End Function

		Public Sub SetIqaCancel(eCancel As MfCancel)
			m_eCancel = eCancel
		End Sub

		Public Function GetIqaCancel() As MfCancel
			Return m_eCancel
		End Function

		Public Sub SetIqaEjectPocket(eEjectPocket As MfEject)
			m_eEjectPocket = eEjectPocket
		End Sub

		Public Function GetIqaEjectPocket() As MfEject
			Return m_eEjectPocket
		End Function

		Public Sub SetUnderSize(eUnderSize As MfIqaTest)
			m_eUnderSize = eUnderSize
		End Sub

		Public Function GetUnderSize() As MfIqaTest
			Return m_eUnderSize
		End Function

		Public Sub SetOverSize(eOverSize As MfIqaTest)
			m_eOverSize = eOverSize
		End Sub

		Public Function GetOverSize() As MfIqaTest
			Return m_eOverSize
		End Function

		Public Sub SetMinCompressed(eMinCompressed As MfIqaTest)
			m_eMinCompressed = eMinCompressed
		End Sub

		Public Function GetMinCompressed() As MfIqaTest
			Return m_eMinCompressed
		End Function

		Public Sub SetMaxCompressed(eMaxCompressed As MfIqaTest)
			m_eMaxCompressed = eMaxCompressed
		End Sub

		Public Function GetMaxCompressed() As MfIqaTest
			Return m_eMaxCompressed
		End Function

		Public Sub SetFrontRearImageMismatch(eFrontRearImageMismatch As MfIqaTest)
			m_eFrontRearImageMismatch = eFrontRearImageMismatch
		End Sub

		Public Function GetFrontRearImageMismatch() As MfIqaTest
			Return m_eFrontRearImageMismatch
		End Function

		Public Sub SetImageTooLight(eImageTooLight As MfIqaTest)
			m_eImageTooLight = eImageTooLight
		End Sub

		Public Function GetImageTooLight() As MfIqaTest
			Return m_eImageTooLight
		End Function

		Public Sub SetImageTooDark(eImageTooDark As MfIqaTest)
			m_eImageTooDark = eImageTooDark
		End Sub

		Public Function GetImageTooDark() As MfIqaTest
			Return m_eImageTooDark
		End Function

		Public Sub SetHorizontalStreaksPresent(eStreaks As MfIqaTest)
			m_eStreaks = eStreaks
		End Sub

		Public Function GetHorizontalStreaksPresent() As MfIqaTest
			Return m_eStreaks
		End Function

		''' <summary>
		''' The parameter keeps its own spelling, but it writes m_eSpotNoise, which GetSpotNoise
		''' returns.
		''' </summary>
		Public Sub SetSpotNoise(eSpotNosise As MfIqaTest)
			m_eSpotNoise = eSpotNosise
		End Sub

		Public Function GetSpotNoise() As MfIqaTest
			Return m_eSpotNoise
		End Function

		Public Sub SetOutOfFocus(eOutOfFocus As MfIqaTest)
			m_eOutOfFocus = eOutOfFocus
		End Sub

		Public Function GetOutOfFocus() As MfIqaTest
			Return m_eOutOfFocus
		End Function

		Public Sub SetFoldedTornCorner(eFoldedTornCorner As MfIqaTest)
			m_eFoldedTornCorner = eFoldedTornCorner
		End Sub

		Public Function GetFoldedTornCorner() As MfIqaTest
			Return m_eFoldedTornCorner
		End Function

		Public Sub SetFoldedTornEdge(eFoldedTornEdge As MfIqaTest)
			m_eFoldedTornEdge = eFoldedTornEdge
		End Sub

		Public Function GetFoldedTornEdge() As MfIqaTest
			Return m_eFoldedTornEdge
		End Function

		Public Sub SetFramingError(eFramingError As MfIqaTest)
			m_eFramingError = eFramingError
		End Sub

		Public Function GetFramingError() As MfIqaTest
			Return m_eFramingError
		End Function

		Public Sub SetExcessiveSkew(eExcessiveSkew As MfIqaTest)
			m_eExcessiveSkew = eExcessiveSkew
		End Sub

		Public Function GetExcessiveSkew() As MfIqaTest
			Return m_eExcessiveSkew
		End Function

		Public Sub SetCarbonStripDetection(eCarbonStripDetection As MfIqaTest)
			m_eCarbon = eCarbonStripDetection
		End Sub

		Public Function GetCarbonStripDetection() As MfIqaTest
			Return m_eCarbon
		End Function

		Public Sub SetPiggyback(ePiggyback As MfIqaTest)
			m_ePiggyback = ePiggyback
		End Sub

		Public Function GetPiggyback() As MfIqaTest
			Return m_ePiggyback
		End Function

	End Class

	''' <summary>
	''' Holds one MfIqaResultValue per test. CIqa.GetIqaResult writes into it through its setters,
	''' and callers read it through its getters.
	''' </summary>
	Public Class CIqaResult
		Private m_eUndersize As MfIqaResultValue

		Private m_eOversize As MfIqaResultValue

		Private m_eMinCompressed As MfIqaResultValue

		Private m_eMaxCompressed As MfIqaResultValue

		Private m_eFrontRearImageMismatch As MfIqaResultValue

		Private m_eImageTooLight As MfIqaResultValue

		Private m_eImageTooDark As MfIqaResultValue

		Private m_eHorizontalStreaksPresent As MfIqaResultValue

		Private m_eSpotNosise As MfIqaResultValue

		Private m_eOutOfFocus As MfIqaResultValue

		Private m_eFoldedTornCorner As MfIqaResultValue

		Private m_eFoldedTornEdge As MfIqaResultValue

		Private m_eFramingError As MfIqaResultValue

		Private m_eExcessiveSkew As MfIqaResultValue

		Private m_eCarbonStripDetection As MfIqaResultValue

		Private m_ePiggyback As MfIqaResultValue

		''' <summary>
		''' Partial image outcome. CIqa.GetIqaResult does not write this field, so only
		''' SetPartialImage changes it.
		''' </summary>
		Private m_ePartialImage As MfIqaResultValue

		''' <summary>
		''' All seventeen fields start at MF_IQA_NOT_TESTED. Any test that no caller has filled in
		''' therefore reads back as not tested.
		''' </summary>
		Public Sub New()
			m_eUndersize = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eOversize = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eMinCompressed = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eMaxCompressed = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eFrontRearImageMismatch = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eImageTooLight = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eImageTooDark = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eHorizontalStreaksPresent = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eSpotNosise = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eOutOfFocus = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eFoldedTornCorner = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eFoldedTornEdge = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eFramingError = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eExcessiveSkew = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_eCarbonStripDetection = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_ePiggyback = MfIqaResultValue.MF_IQA_NOT_TESTED
			m_ePartialImage = MfIqaResultValue.MF_IQA_NOT_TESTED
		End Sub

		''' <summary>
		''' The setters store the driver's value unchanged. They neither map values nor check them
		''' against the test switches in CIqaParam.
		''' </summary>
		Public Sub SetUnderSize(eUndersize As MfIqaResultValue)
			m_eUndersize = eUndersize
		End Sub

		Public Function GetUnderSize() As MfIqaResultValue
			Return m_eUndersize
		End Function

		Public Sub SetOverSize(eOversize As MfIqaResultValue)
			m_eOversize = eOversize
		End Sub

		Public Function GetOverSize() As MfIqaResultValue
			Return m_eOversize
		End Function

		Public Sub SetMinCompressed(eMinCompressed As MfIqaResultValue)
			m_eMinCompressed = eMinCompressed
		End Sub

		Public Function GetMinCompressed() As MfIqaResultValue
			Return m_eMinCompressed
		End Function

		Public Sub SetMaxCompressed(eMaxCompressed As MfIqaResultValue)
			m_eMaxCompressed = eMaxCompressed
		End Sub

		Public Function GetMaxCompressed() As MfIqaResultValue
			Return m_eMaxCompressed
		End Function

		Public Sub SetFrontRearImageMismatch(eFrontRearImageMismatch As MfIqaResultValue)
			m_eFrontRearImageMismatch = eFrontRearImageMismatch
		End Sub

		Public Function GetFrontRearImageMismatch() As MfIqaResultValue
			Return m_eFrontRearImageMismatch
		End Function

		Public Sub SetImageTooLight(eImageTooLight As MfIqaResultValue)
			m_eImageTooLight = eImageTooLight
		End Sub

		Public Function GetImageTooLight() As MfIqaResultValue
			Return m_eImageTooLight
		End Function

		Public Sub SetImageTooDark(eImageTooDark As MfIqaResultValue)
			m_eImageTooDark = eImageTooDark
		End Sub

		Public Function GetImageTooDark() As MfIqaResultValue
			Return m_eImageTooDark
		End Function

		Public Sub SetHorizontalStreaksPresent(eHorizontalStreaksPresent As MfIqaResultValue)
			m_eHorizontalStreaksPresent = eHorizontalStreaksPresent
		End Sub

		Public Function GetHorizontalStreaksPresent() As MfIqaResultValue
			Return m_eHorizontalStreaksPresent
		End Function

		''' <summary>
		''' CIqa.GetIqaResult calls this setter by name, so renaming it needs the matching change
		''' there.
		''' </summary>
		Public Sub SetSpotNosise(eSpotNosise As MfIqaResultValue)
			m_eSpotNosise = eSpotNosise
		End Sub

		Public Function GetSpotNosise() As MfIqaResultValue
			Return m_eSpotNosise
		End Function

		Public Sub SetOutOfFocus(eOutOfFocus As MfIqaResultValue)
			m_eOutOfFocus = eOutOfFocus
		End Sub

		Public Function GetOutOfFocus() As MfIqaResultValue
			Return m_eOutOfFocus
		End Function

		Public Sub SetFoldedTornCorner(eFoldedTornCorner As MfIqaResultValue)
			m_eFoldedTornCorner = eFoldedTornCorner
		End Sub

		Public Function GetFoldedTornCorner() As MfIqaResultValue
			Return m_eFoldedTornCorner
		End Function

		Public Sub SetFoldedTornEdge(eFoldedTornEdge As MfIqaResultValue)
			m_eFoldedTornEdge = eFoldedTornEdge
		End Sub

		Public Function GetFoldedTornEdge() As MfIqaResultValue
			Return m_eFoldedTornEdge
		End Function

		Public Sub SetFramingError(eFramingError As MfIqaResultValue)
			m_eFramingError = eFramingError
		End Sub

		Public Function GetFramingError() As MfIqaResultValue
			Return m_eFramingError
		End Function

		Public Sub SetExcessiveSkew(eExcessiveSkew As MfIqaResultValue)
			m_eExcessiveSkew = eExcessiveSkew
		End Sub

		Public Function GetExcessiveSkew() As MfIqaResultValue
			Return m_eExcessiveSkew
		End Function

		Public Sub SetCarbonStripDetection(eCarbonStripDetection As MfIqaResultValue)
			m_eCarbonStripDetection = eCarbonStripDetection
		End Sub

		Public Function GetCarbonStripDetection() As MfIqaResultValue
			Return m_eCarbonStripDetection
		End Function

		''' <summary>
		''' Overwrites any earlier piggyback result. A second GetIqaResult call on the same object
		''' replaces all sixteen copied values this way.
		''' </summary>
		Public Sub SetPiggyback(ePggyback As MfIqaResultValue)
			m_ePiggyback = ePggyback
		End Sub

		Public Function GetPiggyback() As MfIqaResultValue
			Return m_ePiggyback
		End Function

		''' <summary>
		''' Only setter outside the set that CIqa.GetIqaResult calls. A caller that wants a partial
		''' image result must fill it in directly.
		''' </summary>
		Public Sub SetPartialImage(ePartialImage As MfIqaResultValue)
			m_ePartialImage = ePartialImage
		End Sub

		Public Function GetPartialImage() As MfIqaResultValue
			Return m_ePartialImage
		End Function

	End Class

End Namespace
