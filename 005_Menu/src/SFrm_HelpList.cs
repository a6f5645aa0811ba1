/*
 * Nests inside a partial form class an enum of ten search kinds, numbered 0 through 9.
 */
namespace Menu {
	using Microsoft.VisualBasic.CompilerServices;
	using NSDCtrl;
	using System.Windows.Forms;
	
	public partial class SFrm_HelpList : Form {
		
		/// <summary>
		/// Explicit contiguous values let each kind convert to and from an int index.
		/// </summary>
		public enum NSD_HELP_SEARCH_KIND_INDEX : int {
			
			GET_EQUAL = 0,
			
			GET_LT = 1,
			
			GET_GT = 2,
			
			GET_LT_EQUAL = 3,
			
			GET_GT_EQUAL = 4,
			
			GET_NOT_EQUAL = 5,
			
			GET_CONTAIN = 6,
			
			GET_NOTCONTAIN = 7,
			
			GET_FIRST_EQUAL = 8,
			
			GET_LAST_EQUAL = 9,
		}
	}
}
