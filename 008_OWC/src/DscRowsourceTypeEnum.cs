/*
 * Rowsource kinds 1 to 5: table, view, command text, procedure and command file.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("72614224-2BA4-11D1-86AB-00C04FB6DE33")]
	public enum DscRowsourceTypeEnum
	{
		dscTable        = 1, 
		dscView         = 2, 
		dscCommandText  = 3, 
		dscProcedure    = 4, 
		dscCommandFile  = 5
	}
}
