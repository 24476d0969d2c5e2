// Stand-in for the MSHFlexGrid ActiveX grid (AxMSHierarchicalFlexGridLib): a WinForms control on DataGridView.
using System;
using System.Windows.Forms;
namespace AxMSHierarchicalFlexGridLib
{
    public class AxMSHFlexGrid : DataGridView
    {
        public event EventHandler RowColChange;
        public event EventHandler SelChange;
        public event EventHandler DblClick;
    }
}
