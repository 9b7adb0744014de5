/*
 * Typed wrapper for a row of the Products rowset, with ten columns at ordinals 0 to 9 running from
 * ProductID to Discontinued. Getters unbox the stored value to the column's CLR type, and setters
 * pass the value to the row unchanged; Is...Null and Set...Null pairs test and write null for each
 * ordinal. GetCategoriesRow follows the "Categories - Products" relation upward, the reverse of
 * CategoriesRow.GetProductsRows, so both classes must use the same relation name.
 */
namespace DataLibrary.DataObjects {
	public class ProductsRow {

		private C1.Data.C1DataRow _c1DataRow;

		internal ProductsRow(C1.Data.C1DataRow row) {
			this._c1DataRow = row;
		}

		public static ProductsRow Obj(C1.Data.C1DataRow row) {
			if (row == null) return null;
			// Returns null for a null row or for one outside the Products rowset, so the result
			// must be null-checked before use.
			if (row.CheckFullRowsetName("", "Products") == false) return null;
			return new ProductsRow(row);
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

		public string ProductName {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(1);
			}
			set {
				this._c1DataRow.SetFieldValue(1, value);
			}
		}
		public bool IsProductNameNull() {
			return this._c1DataRow.IsFieldValueNull(1);
		}
		public void SetProductNameNull() {
			this._c1DataRow.SetFieldValueNull(1);
		}

		public int SupplierID {
			get {
				return (int)this._c1DataRow.GetFieldValueNotNull(2);
			}
			set {
				this._c1DataRow.SetFieldValue(2, value);
			}
		}
		public bool IsSupplierIDNull() {
			return this._c1DataRow.IsFieldValueNull(2);
		}
		public void SetSupplierIDNull() {
			this._c1DataRow.SetFieldValueNull(2);
		}

		public int CategoryID {
			get {
				// CategoryID is ordinal 3 here, not 7 as in ProductsCategoriesRow.
				return (int)this._c1DataRow.GetFieldValueNotNull(3);
			}
			set {
				this._c1DataRow.SetFieldValue(3, value);
			}
		}
		public bool IsCategoryIDNull() {
			return this._c1DataRow.IsFieldValueNull(3);
		}
		public void SetCategoryIDNull() {
			this._c1DataRow.SetFieldValueNull(3);
		}

		public string QuantityPerUnit {
			get {
				return (string)this._c1DataRow.GetFieldValueNotNull(4);
			}
			set {
				this._c1DataRow.SetFieldValue(4, value);
			}
		}
		public bool IsQuantityPerUnitNull() {
			return this._c1DataRow.IsFieldValueNull(4);
		}
		public void SetQuantityPerUnitNull() {
			this._c1DataRow.SetFieldValueNull(4);
		}

		public decimal UnitPrice {
			get {
				return (decimal)this._c1DataRow.GetFieldValueNotNull(5);
			}
			set {
				this._c1DataRow.SetFieldValue(5, value);
			}
		}
		public bool IsUnitPriceNull() {
			return this._c1DataRow.IsFieldValueNull(5);
		}
		public void SetUnitPriceNull() {
			this._c1DataRow.SetFieldValueNull(5);
		}

		public short UnitsInStock {
			get {
				// UnitsInStock, UnitsOnOrder and ReorderLevel are all read as short, so values
				// above 32767 cannot be held, and a value boxed as any other type throws on the
				// cast.
				return (short)this._c1DataRow.GetFieldValueNotNull(6);
			}
			set {
				this._c1DataRow.SetFieldValue(6, value);
			}
		}
		public bool IsUnitsInStockNull() {
			return this._c1DataRow.IsFieldValueNull(6);
		}
		public void SetUnitsInStockNull() {
			this._c1DataRow.SetFieldValueNull(6);
		}

		public short UnitsOnOrder {
			get {
				return (short)this._c1DataRow.GetFieldValueNotNull(7);
			}
			set {
				this._c1DataRow.SetFieldValue(7, value);
			}
		}
		public bool IsUnitsOnOrderNull() {
			return this._c1DataRow.IsFieldValueNull(7);
		}
		public void SetUnitsOnOrderNull() {
			this._c1DataRow.SetFieldValueNull(7);
		}

		public short ReorderLevel {
			get {
				return (short)this._c1DataRow.GetFieldValueNotNull(8);
			}
			set {
				this._c1DataRow.SetFieldValue(8, value);
			}
		}
		public bool IsReorderLevelNull() {
			return this._c1DataRow.IsFieldValueNull(8);
		}
		public void SetReorderLevelNull() {
			this._c1DataRow.SetFieldValueNull(8);
		}

		public bool Discontinued {
			get {
				return (bool)this._c1DataRow.GetFieldValueNotNull(9);
			}
			set {
				this._c1DataRow.SetFieldValue(9, value);
			}
		}
		public bool IsDiscontinuedNull() {
			return this._c1DataRow.IsFieldValueNull(9);
		}
		public void SetDiscontinuedNull() {
			this._c1DataRow.SetFieldValueNull(9);
		}

		public CategoriesRow GetCategoriesRow() {
			// The relation name must match the one in CategoriesRow.GetProductsRows exactly. A
			// null parent row gives null here instead of a wrapper around null, and a non-null row
			// is wrapped through the internal constructor without the Obj check.
			C1.Data.C1DataRow row = this._c1DataRow.GetParentRow("Categories - Products");
			return (row != null) ? new CategoriesRow(row) : null;
		}
	}
}
