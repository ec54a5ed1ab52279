/*
 * Creatable COM coclass identified by its Guid, with no generated class interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.GeoDatabaseUI
{
	[ComImport()]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("fb895242-121e-11d3-80ba-0080c7625171")]
	public class NewVersionDialogClass : NewVersionDialog, INewVersionDialog
	{
		/// <summary>
		/// An extern InternalCall method with no managed body, so calls go to the COM object's
		/// implementation.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool DoModal();
	}
}
