/*
 * Defines, in code, a typed DataSet for a menu: a Group table with Label, Image and Image2, and an
 * Item table with Label, Href, Image and LabelPosition, all mapped as XML attributes. A hidden
 * Group_Id key joins each item to its group through the nested Group_Item relation. In XML, items
 * therefore sit inside their group element and the key is not written. Callers read groups from
 * the Group table and reach their items through GetItemRows.
 */
using System;
using System.Data;

namespace dorriVia.WebControls
{
	/// <summary>
	/// The menu file as a typed DataSet: Menu holds Group rows, and each Group row its Item rows.
	/// A value that the file leaves out reads as null.
	/// </summary>
	public class Menu : DataSet
	{
		private GroupDataTable _Group = new GroupDataTable();
		private ItemDataTable _Item = new ItemDataTable();

		public Menu()
		{
			DataSetName = "Menu";
			Tables.Add(_Group);
			Tables.Add(_Item);
			// AutoIncrement numbers groups 0, 1, 2 and so on as rows are added, including rows
			// read from XML, which carries no key of its own.
			DataColumn GroupId = _Group.Columns.Add("Group_Id", typeof(int));
			GroupId.AutoIncrement = true;
			GroupId.ColumnMapping = MappingType.Hidden;
			_Group.PrimaryKey = new DataColumn[] { GroupId };
			AddAttributes(_Group, "Label", "Image", "Image2");
			// This column is not auto-incremented; the nested relation fills it from the enclosing
			// group when items are read from XML.
			DataColumn ItemGroupId = _Item.Columns.Add("Group_Id", typeof(int));
			ItemGroupId.ColumnMapping = MappingType.Hidden;
			AddAttributes(_Item, "Label", "Href", "Image", "LabelPosition");
			// Relations.Add also creates a foreign key constraint, so an item's Group_Id must
			// match an existing group or be null.
			Relations.Add("Group_Item", GroupId, ItemGroupId).Nested = true;
		}

		private static void AddAttributes(DataTable table, params string[] names)
		{
			foreach(string name in names)
			{
				table.Columns.Add(name).ColumnMapping = MappingType.Attribute;
			}
		}

		public DataTable Group
		{
			get { return _Group; }
		}

		private class GroupDataTable : DataTable
		{
			public GroupDataTable() : base("Group") {}
			protected override Type GetRowType() { return typeof(GroupRow); }
			protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new GroupRow(builder); }
		}

		private class ItemDataTable : DataTable
		{
			public ItemDataTable() : base("Item") {}
			protected override Type GetRowType() { return typeof(_ItemRow); }
			protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new _ItemRow(builder); }
		}

		public class GroupRow : DataRow
		{
			internal GroupRow(DataRowBuilder builder) : base(builder) {}

			public string Label { get { return this["Label"] as string; } }
			public string Image { get { return this["Image"] as string; } }
			public string Image2 { get { return this["Image2"] as string; } }

			/// <summary>
			/// A group without items gives an empty array. The copy into _ItemRow[] succeeds
			/// because the item table only creates _ItemRow rows.
			/// </summary>
			public _ItemRow[] GetItemRows()
			{
				DataRow[] rows = GetChildRows("Group_Item");
				_ItemRow[] items = new _ItemRow[rows.Length];
				rows.CopyTo(items, 0);
				return items;
			}
		}

		public class _ItemRow : DataRow
		{
			internal _ItemRow(DataRowBuilder builder) : base(builder) {}

			public string Label { get { return this["Label"] as string; } }
			public string Href { get { return this["Href"] as string; } }
			public string Image { get { return this["Image"] as string; } }
			public string LabelPosition { get { return this["LabelPosition"] as string; } }
		}
	}
}
