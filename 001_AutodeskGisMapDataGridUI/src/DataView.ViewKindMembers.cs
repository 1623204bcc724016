using System.Runtime.InteropServices;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    /// <summary>
    /// The members of DataView that each kind of view (table, layer, survey points) supplies.
    /// </summary>
    internal abstract partial class DataView
    {
        protected abstract void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing);

        [return: MarshalAs(UnmanagedType.U1)]
        public abstract bool SetPropertyValue(int index, string rstrPropertyName, object rPropertyValue,
                                              [MarshalAs(UnmanagedType.U1)] bool bRaiseEvent);

        [return: MarshalAs(UnmanagedType.U1)]
        protected abstract bool IsValidSurveyDataStore();

        [return: MarshalAs(UnmanagedType.U1)]
        protected abstract bool InDirectEditingMode();
    }
}
