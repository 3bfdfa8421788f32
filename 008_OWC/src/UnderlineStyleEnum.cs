/*
 * Lists the underline styles as fixed integers from 0 through 4.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
    [Guid("3BAC44C0-6066-11D1-8963-00C04FC33F00")]
    public enum UnderlineStyleEnum
    {
        /// <summary>
        /// These integers cross interop as-is, so renumbering changes what the component receives.
        /// </summary>
        owcUnderlineStyleNone = 0,
        owcUnderlineStyleSingle = 1,
        owcUnderlineStyleDouble = 2,
        owcUnderlineStyleSingleAccounting = 3,
        owcUnderlineStyleDoubleAccounting = 4,
    }
}
