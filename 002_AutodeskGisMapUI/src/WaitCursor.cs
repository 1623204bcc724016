/*
 * Switches the current cursor to the wait cursor, or to a given one, for the life of a using
 * block, then restores the cursor that was current at construction.
 */
using System;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.UI
{
	public class WaitCursor : IDisposable
	{
		// Attributes

		private Cursor m_oldCursor = Cursor.Current;

		// Methods
		public WaitCursor( Cursor cursor )
		{
			if (Cursor.Current != null)
            {
				Cursor.Current = cursor;
            }
		}

		public WaitCursor()
		{
			if ( Cursor.Current != null )
            {
				Cursor.Current = Cursors.WaitCursor;
            }
		}

		// Dispose
		protected virtual void Dispose(bool disposing)
		{
			// Clearing m_oldCursor makes a second Dispose do nothing.
			if(disposing)
			{
				if (m_oldCursor != null)
				{
					Cursor.Current = m_oldCursor;
					m_oldCursor = null;
				}
			}
		}

		#region IDisposable Members

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize( this );
		}

		#endregion
	}
}
