/*
 * Recordset kinds: snapshot 1 and updatable snapshot 2; 0 is unnamed.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("96C68F00-A6A9-11D1-A08E-006008197C65")]
	public enum DscRecordsetTypeEnum
	{
		dscSnapshot             = 1, 
		dscUpdatableSnapshot    = 2
	}
}
