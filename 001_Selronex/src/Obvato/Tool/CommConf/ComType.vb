' Three assembly-internal enumerations, each numbered from zero in declaration order.
Namespace Obvato.Tool.CommConf

	Friend Enum CommType
		''' <summary>
		''' Value zero, so a CommType variable that was never assigned holds NA.
		''' </summary>
		NA
		P063
		P089
	End Enum

	Friend Enum Mode
		Write
		Read
	End Enum

	Friend Enum Report
		ProcUpdated
		ProcFailed
		PortFailed
	End Enum
End Namespace
