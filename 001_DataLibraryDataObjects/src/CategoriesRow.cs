/*
 * Wraps one C1DataRow of the Categories rowset and exposes its four columns as typed properties
 * addressed by field ordinal, each with Is...Null and Set...Null companions. Obj is the checked
 * entry point, and GetProductsRows follows the "Categories - Products" relation to child rows,
 * wrapping each one as a ProductsRow.
 */
namespace DataLibrary.DataObjects {
	public class CategoriesRow {

		/// <summary>
		/// All reads and writes go straight to this row; the wrapper keeps no copy of any field
		/// value.
		/// </summary>
		private C1.Data.C1DataRow _c1DataRow;

		internal CategoriesRow(C1.Data.C1DataRow row) {
			this._c1DataRow = row;
		}

		public static CategoriesRow Obj(C1.Data.C1DataRow row) {
			if (row == null) return null;
			// A row from another rowset gives null rather than an exception, so callers must test
			// the result.
			if (row.CheckFullRowsetName("", "Categories") == false) return null;
			return new CategoriesRow(row);
		}

		public C1.Data.C1DataRow Row {
			get {
				return this._c1DataRow;
			}
		}

		public int CategoryID {
			get {
				// This is an unboxing cast, so the stored value must be exactly an int; any other
				// boxed type throws InvalidCastException.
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

		public string Description {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(2);
			}
			set {
				this._c1DataRow.SetFieldValue(2, value);
			}
		}
		public bool IsDescriptionNull() {
			return this._c1DataRow.IsFieldValueNull(2);
		}
		public void SetDescriptionNull() {
			this._c1DataRow.SetFieldValueNull(2);
		}

		public byte[] Picture {
			get {
				return (byte[])this._c1DataRow.GetFieldValueNotNull(3);
			}
			set {
				this._c1DataRow.SetFieldValue(3, value);
			}
		}
		public bool IsPictureNull() {
			return this._c1DataRow.IsFieldValueNull(3);
		}
		public void SetPictureNull() {
			this._c1DataRow.SetFieldValueNull(3);
		}

		public ProductsRow[] GetProductsRows() {
			C1.Data.C1DataRow[] rows = this._c1DataRow.GetChildRows("Categories - Products");
			ProductsRow[] res = new ProductsRow[rows.Length];
			for (int i = 0; i < rows.Length; i++) {
				// The internal constructor is called directly here, so the rowset check in Obj is
				// not applied to these child rows.
				res[i] = new ProductsRow(rows[i]);
			}
			return res;
		}
	}
}
