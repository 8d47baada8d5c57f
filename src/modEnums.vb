''' <summary>
''' Defines three two-letter string constants for history trace, info and state.
''' </summary>
Public Module modEnums

  Public Const cHistory_Trace As String = "TR"
  Public Const cHistory_Infos As String = "IN"
  Public Const cHistory_State As String = "ST"

End Module
