Module ModVersionInfo

  Public Const CompileYear As String = "2018"

  'Version Info
  Public Const CompName  As String = "Veldevex, Inc."
  ''' <summary>
  ''' vbCrLf splits the address over two lines wherever it is shown.
  ''' </summary>
  Public Const CompanyAddress  As String = "100 Example Street" + vbCrLf + "Springfield, ST 00000"
  Public Const CompTitle As String = "Veldevex"

  'Instrument Revision Information
	Public ContactInfo = "1-555-555-0100" + vbCrLf + "1-555-555-0199" + vbCrLf + "http://www.instruments.example" + vbCrLf + "info@instruments.example"
	Public Const InstrumentType As String = "101"
	Public Const InstrumentSubType As String = "RZ"
	''' <summary>
	''' The name repeats InstrumentType and InstrumentSubType, so keep all three in step.
	''' </summary>
	Public Const InstrumentName As String = "ZX-101RZ"
	Public Const VersionMajor As Integer = 6 'Instrument revision number. Replace this number with the foxpro + 100
	Public Const VersionMinor As Integer = 6 'Firmware revision number. Replace this with the foxpro number
	''' <summary>
	''' These are kept apart from VersionMajor and VersionMinor above.
	''' </summary>
	Public Const InstrumentMajor As Integer = 0   'replacement for Foxpro Item According to table that
	Public Const InstrumentMinor As Integer = 1  'is detailed in the manual.
	Public Const VersionSpecial As String = ""

End Module
