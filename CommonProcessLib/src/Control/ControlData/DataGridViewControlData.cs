/*
 * Holds a DataTable, a column index and a flag, set once through the constructor into public
 * fields, and does no work of its own.
 */
using System.Data;

namespace CommonProcessLib.Control.ControlData
{
    public class DataGridViewControlData
    {
    	public DataTable dt = null;
        public int colIndex = 0;
        public bool Isindispensable = false;

        public DataGridViewControlData(DataTable dt,int  colIndex,bool Isindispensable)
        {
            this.dt = dt;
            this.colIndex = colIndex;
            this.Isindispensable = Isindispensable;
        }
    }
}
