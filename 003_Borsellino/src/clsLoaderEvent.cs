/*
 * Event-argument type that bundles the loader raising an event, a text message and the DataRow
 * just loaded, if any.
 */
namespace Borsellino
{
	using System;
	using System.Data;

	/// <summary>
	/// Summary description for clsLoaderEvent.
	/// </summary>
	public class clsLoaderEvent : System.EventArgs 
	{
		public clsLoaderMovimentiTessera Loader;
		public DataRow RecordLoaded;
		public string  Message = "";

		public clsLoaderEvent(clsLoaderMovimentiTessera Loader, string Message, DataRow RecordLoaded)
		{
			this.Loader			= Loader;
			this.Message		= Message;
			this.RecordLoaded   = RecordLoaded;
		}
	}
}
