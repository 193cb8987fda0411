' Operator priority levels, each one more than the last: none 0, concat 1, up to unaryminus 9.
Namespace Parser
	Friend Enum ePriority
		none = 0
		[concat] = [none] + 1
		[or] = [concat] + 1
		[and] = [or] + 1
		[not] = [and] + 1
		equality = [not] + 1
		plusminus = [equality] + 1
		muldiv = [plusminus] + 1
		[percent_pow] = [muldiv] + 1
		[unaryminus] = [percent_pow] + 1
	End Enum
End Namespace
