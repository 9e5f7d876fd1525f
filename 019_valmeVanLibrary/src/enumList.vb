''' <summary>
''' Modules names the tables that IEntityBase.Tablename can return, with Unbekannt as the last
''' member; SESSION_PROPERTY_NAMES holds one constant session property name.
''' </summary>
Public Enum Modules
	adressen
	ansprechpartner
	artikel
	bestell
	bestellpos
	auftrag0
	auftragpos0
	angebotkopf
	angebotpos
	besuchsbericht
	firmaemis
	g_notizen
	gruppen
	korrespondenz
	s_user
	terminplaner
	terminplanergruppen
	wiedervorlage
	Unbekannt
End Enum

Public Structure SESSION_PROPERTY_NAMES
	' Session property names
	Public Const EMISCLASS As String = "altatecClass"
End Structure
