//-----------------------------------------------------
// Module: Dropdown.cs
// Created Date: 30/05/2003
//  
//  Functions to Fill Dropdowns from Datatables Etc
//-----------------------------------------------------

using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;

namespace Datalayer
{
	/// <summary>
	/// Static helpers that load query results into desktop and web lists. Every fill puts a blank
	/// entry first, so the row at table index n lands at list index n+1.
	/// </summary>
	public class Dropdown
	{

		/// <summary>
		/// Reads the field as text through SQLServer.GetString for each row. The list is appended
		/// to, not cleared, so calling this twice duplicates the entries.
		/// </summary>
		public static void FillCombo(ref System.Windows.Forms.ComboBox cComboBox, System.Data.DataTable temptbl, string fieldname)
		{
			// Add blank Value
			cComboBox.Items.Add ("");

			// Now Add all the Rows
			foreach(DataRow r2 in temptbl.Rows)
			{
				// Rows are added in table order, after the leading blank.
				cComboBox.Items.Add( SQLServer.GetString(r2,fieldname));

			}
			
		}
		/// <summary>
		/// Same as FillCombo, for a web list. Each item's text and value are the same string.
		/// </summary>
		public static void FillDropDown(ref System.Web.UI.WebControls.DropDownList DropDown, System.Data.DataTable temptbl, string fieldname)
		{
			// Add blank Value
			DropDown.Items.Add ("");

			// Now Add all the Rows
			foreach(DataRow r2 in temptbl.Rows)
			{
				DropDown.Items.Add( SQLServer.GetString(r2,fieldname));

			}
			
		}
		
		/// <summary>
		/// Only the first table of the DataSet is read. A DataSet with no tables throws here.
		/// </summary>
		public static void FillDropDown(ref System.Web.UI.WebControls.DropDownList DropDown, System.Data.DataSet TempDS, string fieldname)
		{
			// Add blank Value
			DropDown.Items.Add ("");

			// Now Add all the Rows
			foreach(DataRow r2 in TempDS.Tables[0].Rows)
			{
				DropDown.Items.Add( SQLServer.GetString(r2,fieldname));

			}
			
		}

		/// <summary>
		/// Selects the combo item whose text equals Value. The comparison is exact and
		/// case-sensitive.
		/// </summary>
		public static void SetDropDown(ref System.Windows.Forms.ComboBox DropDown,string Value,bool AddValue)
		{
			bool found = false;

			// Loop through Dropdown until the value is found then set Index (we cant use SelectedValue
			// because Value may not be in the DropDown
			// Also we cant use The Selected Item because we dont query the Dropdown by what is Writen
			// In it in the form but by what is in it in the table
			for (int i=0;i<=DropDown.Items.Count-1;i++)
			{
				// The loop does not stop at a match, so if the text appears more than once the
				// last match is selected.
				if (DropDown.Items[i].ToString() == Value)
				{
					DropDown.SelectedIndex = i;
					found = true;
				}

			}
			// Now if AddValue is set to true then if the Value wasnt found in the DropDown then we need to
			// another one and set it to the Selected Index
			if (AddValue == true && !found)
			{
				// Adds only when nothing matched. The new item goes at the end and becomes the
				// selection.
				DropDown.Items.Add(Value);
				DropDown.SelectedIndex = DropDown.Items.Count-1;
			}

		}
		/// <summary>
		/// Web version that matches on item text. A DropDownList reports its first item as
		/// selected, so whether anything matched is kept in found.
		/// </summary>
		public static void SetDropDown(ref System.Web.UI.WebControls.DropDownList DropDown,string Value,bool AddValue)
		{
			bool found = false;

			// Loop through Dropdown until the value is found then set Index (we cant use SelectedValue
			// because Value may not be in the DropDown
			// Also we cant use The Selected Item because we dont query the Dropdown by what is Writen
			// In it in the form but by what is in it in the table
			for (int i=0;i<=DropDown.Items.Count-1;i++)
			{
				// A later duplicate overwrites an earlier match, so the last match wins.
				if (DropDown.Items[i].Text == Value)
				{
					DropDown.SelectedIndex = i;
					found = true;
				}

			}
			// Now if AddValue is set to true then if the Value wasnt found in the DropDown then we need to
			// another one and set it to the Selected Index
			if (AddValue == true  && !found)
			{
				DropDown.Items.Add(Value);
				DropDown.SelectedIndex = DropDown.Items.Count-1;
			}

		}
		/// <summary>
		/// Matches on item Value rather than Text. When nothing matches, the item that gets added
		/// has Value as both its text and its value.
		/// </summary>
		public static void SetDropDownOnID(ref System.Web.UI.WebControls.DropDownList DropDown,string Value,bool AddValue)
		{
			bool found = false;

			// Loop through Dropdown until the value is found then set Index (we cant use SelectedValue
			// because Value may not be in the DropDown
			// Also we cant use The Selected Item because we dont query the Dropdown by what is Writen
			// In it in the form but by what is in it in the table
			for (int i=0;i<=DropDown.Items.Count-1;i++)
			{
				if (DropDown.Items[i].Value == Value)
				{
					DropDown.SelectedIndex = i;
					found = true;
				}

			}
			// Now if AddValue is set to true then if the Value wasnt found in the DropDown then we need to
			// another one and set it to the Selected Index
			if (AddValue == true  && !found)
			{
				DropDown.Items.Add(Value);
				DropDown.SelectedIndex = DropDown.Items.Count-1;
			}

		}
	}
}
