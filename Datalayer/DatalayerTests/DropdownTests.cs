/*
 * Tests for the Dropdown helpers that fill and select items in web DropDownLists and Windows Forms
 * ComboBoxes. The Names helper builds a one-column table whose rows become list items. Texts reads
 * the item texts back so that a whole list can be compared in one assertion.
 */
using System.Data;
using System.Web.UI.WebControls;
using Datalayer;
using Xunit;

namespace DatalayerTests
{
	public class DropdownTests
	{
		/// <summary>
		/// Adds one row per name and then one DBNull row, so each filled list also shows what a
		/// database null turns into.
		/// </summary>
		private static DataTable Names(params string[] names)
		{
			DataTable tbl = new DataTable();
			tbl.Columns.Add("Name", typeof(string));
			foreach (string name in names)
			{
				tbl.Rows.Add(name);
			}
			// This null row is why every expected list ends with an empty text.
			tbl.Rows.Add(System.DBNull.Value);
			return tbl;
		}

		[Fact]
		public void FillDropDownPutsABlankFirstThenEachRow()
		{
			DropDownList fromTable = new DropDownList();
			// The same rows are passed once as a DataTable and once inside a DataSet, and both
			// lists must come out the same.
			Dropdown.FillDropDown(ref fromTable, Names("North", "South"), "Name");
			DataSet ds = new DataSet();
			ds.Tables.Add(Names("North", "South"));
			DropDownList fromDataSet = new DropDownList();
			Dropdown.FillDropDown(ref fromDataSet, ds, "Name");

			foreach (DropDownList list in new[] { fromTable, fromDataSet })
			{
				// Two names plus the null row plus the leading blank make four items. The blank at
				// index 0 pushes "North" to index 1.
				Assert.Equal(new[] { "", "North", "South", "" }, Texts(list));
				// A filled item's value is expected to equal its text.
				Assert.Equal("North", list.Items[1].Value);
			}
		}

		[Fact]
		public void SetDropDownSelectsTheLastItemWithThatText()
		{
			DropDownList list = new DropDownList();
			list.Items.Add(new ListItem("North", "1"));
			list.Items.Add(new ListItem("South", "2"));
			list.Items.Add(new ListItem("North", "3"));

			// "North" is at index 0 and at index 2, and the expected index 2 shows that the last
			// match is the one selected.
			Dropdown.SetDropDown(ref list, "North", false);
			Assert.Equal(2, list.SelectedIndex);
			// This matches on the item value rather than the text, so "2" selects "South" at index
			// 1.
			Dropdown.SetDropDownOnID(ref list, "2", false);
			Assert.Equal(1, list.SelectedIndex);
		}

		[Fact]
		public void AddValueAddsAnUnknownValueAndSelectsIt()
		{
			// A filled DropDownList reports its first item as selected; the unknown value is still added.
			DropDownList byText = new DropDownList();
			byText.Items.Add(new ListItem("North", "1"));
			// "East" is not in the list, and with the flag true it is appended at index 1 and
			// selected.
			Dropdown.SetDropDown(ref byText, "East", true);
			DropDownList byID = new DropDownList();
			byID.Items.Add(new ListItem("North", "1"));
			Dropdown.SetDropDownOnID(ref byID, "7", true);
			DropDownList notAdded = new DropDownList();
			// With the flag false an unknown value adds nothing, so the empty list stays empty.
			Dropdown.SetDropDownOnID(ref notAdded, "7", false);

			Assert.Equal(new[] { "North", "East" }, Texts(byText));
			Assert.Equal(1, byText.SelectedIndex);
			Assert.Equal("7", byID.SelectedValue);
			Assert.Equal(2, byID.Items.Count);
			Assert.Empty(notAdded.Items);
		}

		[Fact]
		public void ComboBoxFillAndSet()
		{
			System.Windows.Forms.ComboBox combo = new System.Windows.Forms.ComboBox();
			Dropdown.FillCombo(ref combo, Names("North", "South"), "Name");
			// ComboBox items are plain strings, and they are copied into an array so the whole
			// list can be compared at once.
			Assert.Equal(new object[] { "", "North", "South", "" }, new System.Collections.ArrayList(combo.Items).ToArray());

			Dropdown.SetDropDown(ref combo, "South", false);
			Assert.Equal(2, combo.SelectedIndex);
			// With the flag false the unknown text is not added, so the count stays at four.
			Dropdown.SetDropDown(ref combo, "East", false);
			Assert.Equal(4, combo.Items.Count);
			Dropdown.SetDropDown(ref combo, "East", true);
			// With the flag true "East" is appended as the fifth item, which is index 4, and it is
			// selected.
			Assert.Equal(4, combo.SelectedIndex);
			Assert.Equal("East", combo.Items[4]);
		}

		/// <summary>
		/// Returns the texts in item order and gives an empty array for an empty list.
		/// </summary>
		private static string[] Texts(DropDownList list)
		{
			string[] texts = new string[list.Items.Count];
			for (int i = 0; i < texts.Length; i++)
			{
				texts[i] = list.Items[i].Text;
			}
			return texts;
		}
	}
}
