/*
 * Gives the same typed access as CategoriesRow, but only to the first two columns, ID and name, of
 * Categories as checked under CategoriesDataSet; it offers no relation navigation.
 */
namespace DataLibrary.DataObjects {
	public class CategoriesRow_tableView {

		private C1.Data.C1DataRow _c1DataRow;

		internal CategoriesRow_tableView(C1.Data.C1DataRow row) {
			this._c1DataRow = row;
		}

		public static CategoriesRow_tableView Obj(C1.Data.C1DataRow row) {
			if (row == null) return null;
			// Unlike CategoriesRow.Obj, this passes CategoriesDataSet as the first argument, so a
			// row is wrapped only if CheckFullRowsetName accepts it under that name; otherwise
			// null is returned.
			if (row.CheckFullRowsetName("CategoriesDataSet", "Categories") == false) return null;
			return new CategoriesRow_tableView(row);
		}

		public C1.Data.C1DataRow Row {
			get {
				return this._c1DataRow;
			}
		}

		public int CategoryID {
			get {
				return (int)this._c1DataRow.GetFieldValueNotNull(0);
			}
			set {
				this._c1DataRow.SetFieldValue(0, value);
			}
		}
		public bool IsCategoryIDNull() {
			return this._c1DataRow.IsFieldValueNull(0);
		}
		public void SetCategoryIDNull() {
			this._c1DataRow.SetFieldValueNull(0);
		}

		public string CategoryName {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(1);
			}
			set {
				this._c1DataRow.SetFieldValue(1, value);
			}
		}
		public bool IsCategoryNameNull() {
			return this._c1DataRow.IsFieldValueNull(1);
		}
		public void SetCategoryNameNull() {
			this._c1DataRow.SetFieldValueNull(1);
		}

	}
}
