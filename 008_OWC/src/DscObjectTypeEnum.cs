/*
 * Tags object kinds in notifications. Apart from dscobjUnknown (-1), each value is a distinct
 * power of two from 1 to 8192, so no two values share a bit. The enum has no [Flags] attribute, so
 * a combined value prints as a bare number.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("300EF0E1-77E2-11D1-BAA0-00C04FAC6863")]
	public enum DscObjectTypeEnum
	{
		dscobjUnknown               = -1, 
		dscobjSchemaRowsource       = 1, 
		dscobjSchemaField           = 2, 
		dscobjSchemaRelationship    = 4, 
		dscobjRecordsetDef          = 8, 
		dscobjPageRowsource         = 16, 
		dscobjPageField             = 32, 
		dscobjSublistRelationship   = 64, 
		dscobjLookupRelationship    = 128, 
		dscobjGroupingDef           = 256, 
		dscobjDatamodel             = 512, 
		dscobjPageRelatedField      = 1024, 
		dscobjParameterValue        = 2048, 
		dscobjSchemaRelatedField    = 4096, 
		dscobjSchemaParameter       = 8192
	}
}
