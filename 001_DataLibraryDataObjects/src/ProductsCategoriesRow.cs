/*
 * Typed wrapper over a row of the ProductsCategories rowset, carrying product fields together with
 * CategoryName and CategoryID at ordinals 0 to 7. Each property reads or writes the underlying
 * C1DataRow directly, and each column has Is...Null and Set...Null methods to test for null and
 * store null. Instances come from Obj, which returns null for null or foreign rows.
 */
namespace DataLibrary.DataObjects {
	public class ProductsCategoriesRow {

		private C1.Data.C1DataRow _c1DataRow;

		internal ProductsCategoriesRow(C1.Data.C1DataRow row) {
			this._c1DataRow = row;
		}

		public static ProductsCategoriesRow Obj(C1.Data.C1DataRow row) {
			if (row == null) return null;
			// Null is returned both for a null row and for a row whose rowset name does not match,
			// so the two cases look the same to the caller.
			if (row.CheckFullRowsetName("", "ProductsCategories") == false) return null;
			return new ProductsCategoriesRow(row);
		}

		public C1.Data.C1DataRow Row {
			get {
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
				// The column order here differs from ProductsRow: Discontinued is ordinal 2 here
				// but 9 there, so ordinals cannot be copied between the two classes.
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
				// Unboxing to short needs the stored value to be a boxed short; a boxed int would
				// throw InvalidCastException.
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
				// CategoryID sits last here, at ordinal 7, whereas ProductsRow keeps it at ordinal
				// 3.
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
