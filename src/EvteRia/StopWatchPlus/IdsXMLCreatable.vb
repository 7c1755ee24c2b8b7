' Converts implementers to a dsXMLEntity and initializes them from an entity or a string.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsXMLCreatable
	Function toXML() As dsXMLEntity
	Sub initWithXML(ByVal ent As dsXMLEntity)
	Sub initWithXML(ByVal str As String)
End Interface
End Namespace
