/*
 * Provides the same eight typed accessors as ProductsCategoriesRow, with identical ordinals 0 to
 * 7, but accepts only rows that pass the ProductsCategories check under ProductsDataSet.
 * Properties forward to the wrapped C1DataRow without caching, so a change made through the
 * wrapper or through the raw Row is seen by both. The constructor is internal, so code outside the
 * assembly must go through Obj.
 */
namespace DataLibrary.DataObjects {
	public class ProductsCategoriesRow_tableView {

		private C1.Data.C1DataRow _c1DataRow;

		internal ProductsCategoriesRow_tableView(C1.Data.C1DataRow row) {
			this._c1DataRow = row;
		}

		public static ProductsCategoriesRow_tableView Obj(C1.Data.C1DataRow row) {
			if (row == null) return null;
			// The ProductsDataSet argument is what sets this check apart from
			// ProductsCategoriesRow.Obj; a row that is not accepted under that name yields null.
			if (row.CheckFullRowsetName("ProductsDataSet", "ProductsCategories") == false) return null;
			return new ProductsCategoriesRow_tableView(row);
		}

		public C1.Data.C1DataRow Row {
			get {
				// Returns the same row instance, so writes made through it bypass the typed
				// setters but land in the same fields.
				return this._c1DataRow;
			}
		}

		public int ProductID {
			get {
				return (int)this._c1DataRow.GetFieldValueNotNull(0);
			}
			set {
				this._c1DataRow.SetFieldValue(0, value);
			}
		}
		public bool IsProductIDNull() {
			return this._c1DataRow.IsFieldValueNull(0);
		}
		public void SetProductIDNull() {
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

		public bool Discontinued {
			get {
				return (bool)this._c1DataRow.GetFieldValueNotNull(2);
			}
			set {
				this._c1DataRow.SetFieldValue(2, value);
			}
		}
		public bool IsDiscontinuedNull() {
			return this._c1DataRow.IsFieldValueNull(2);
		}
		public void SetDiscontinuedNull() {
			this._c1DataRow.SetFieldValueNull(2);
		}

		public short UnitsInStock {
			get {
				return (short)this._c1DataRow.GetFieldValueNotNull(3);
			}
			set {
				this._c1DataRow.SetFieldValue(3, value);
			}
		}
		public bool IsUnitsInStockNull() {
			return this._c1DataRow.IsFieldValueNull(3);
		}
		public void SetUnitsInStockNull() {
			this._c1DataRow.SetFieldValueNull(3);
		}

		public decimal UnitPrice {
			get {
				// Unboxing cast: a boxed double or int in this field throws InvalidCastException
				// instead of being converted to decimal.
				return (decimal)this._c1DataRow.GetFieldValueNotNull(4);
			}
			set {
				this._c1DataRow.SetFieldValue(4, value);
			}
		}
		public bool IsUnitPriceNull() {
			return this._c1DataRow.IsFieldValueNull(4);
		}
		public void SetUnitPriceNull() {
			this._c1DataRow.SetFieldValueNull(4);
		}

		public string QuantityPerUnit {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(5);
			}
			set {
				this._c1DataRow.SetFieldValue(5, value);
			}
		}
		public bool IsQuantityPerUnitNull() {
			return this._c1DataRow.IsFieldValueNull(5);
		}
		public void SetQuantityPerUnitNull() {
			this._c1DataRow.SetFieldValueNull(5);
		}

		public string ProductName {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(6);
			}
			set {
				this._c1DataRow.SetFieldValue(6, value);
			}
		}
		public bool IsProductNameNull() {
			return this._c1DataRow.IsFieldValueNull(6);
		}
		public void SetProductNameNull() {
			this._c1DataRow.SetFieldValueNull(6);
		}

		public int CategoryID {
			get {
				// Ordinal 7 must match where CategoryID sits in the rowset; inserting a column
				// earlier would shift every later index in this class.
				return (int)this._c1DataRow.GetFieldValueNotNull(7);
			}
			set {
				this._c1DataRow.SetFieldValue(7, value);
			}
		}
		public bool IsCategoryIDNull() {
			return this._c1DataRow.IsFieldValueNull(7);
		}
		public void SetCategoryIDNull() {
			this._c1DataRow.SetFieldValueNull(7);
		}

	}
}
