/*
 * Wraps C1.Data.C1DataRow objects in typed classes, one per rowset, so callers read and write
 * fields through named properties instead of field positions. Each wrapper holds a single row
 * reference. Every property, null test and null setter forwards straight to that row by a fixed
 * field index, so the wrappers keep no state of their own and changes land in the underlying row
 * at once. A caller usually gets a wrapper from the static Obj factory, which returns null unless
 * the row belongs to the expected rowset. Relation methods on the base-table wrappers walk named
 * parent and child relations and wrap each related row in the matching class, so a caller can step
 * from Region to Territories to EmployeeTerritories to Employees and back.
 */
using System;

/// <summary>
/// Declares nothing but an empty constructor and sits in the global namespace, outside
/// DataLibrary.DataObjects.
/// </summary>
public class C1DataObjectsAssemblyManager
{
    public C1DataObjectsAssemblyManager()
    {
    }
}
namespace DataLibrary.DataObjects
{
    /// <summary>
    /// Typed view of one row in the Employees rowset. It exposes 19 fields at indices 0 through 18
    /// and has three relation methods: a self relation to other Employees rows in both directions,
    /// and a child relation to EmployeeTerritories.
    /// </summary>
    public class EmployeesRow
    {

        /// <summary>
        /// The wrapped row. It is set only by the constructor and never reassigned, so a wrapper
        /// stays bound to one row, and two wrappers over the same row see each other's writes.
        /// </summary>
        private C1.Data.C1DataRow _c1DataRow;

        /// <summary>
        /// Internal, so code outside the assembly must go through Obj. The relation methods below
        /// also call it directly and so skip Obj's rowset check. It stores a null row without
        /// complaint, and then every member throws NullReferenceException on first use.
        /// </summary>
        internal EmployeesRow(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static EmployeesRow Obj(C1.Data.C1DataRow dr)
        {
            
            // The null test comes first so CheckFullRowsetName is never called on a null row. A
            // null row, or a row from another rowset such as a Region row passed here, yields null
            // rather than an exception, so callers must test the result.
            if (dr == null || !dr.CheckFullRowsetName(@"", @"Employees"))
            {
                return null;
            }
            else
            {
                return new EmployeesRow(dr);
            }
        }
        
        /// <summary>
        /// Exposes the wrapped row so callers can reach C1DataRow members the wrapper does not
        /// cover. This wrapper reads the same object, so it sees any change made through it.
        /// </summary>
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// Field index 0. Every property here reads and writes by position, so the indices must
        /// follow the field order of the Employees rowset. If a field were inserted or moved there,
        /// each property from that point on would read its neighbour's field.
        /// </summary>
        public int EmployeeID
        {
            get
            {
                // The result is unboxed to int. A stored value of any other boxed type, a long for
                // instance, makes this cast throw InvalidCastException rather than convert.
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                // The value is boxed and handed to the row as is; the wrapper makes no range or
                // type check.
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        /// <summary>
        /// Lets a caller test for a null field before reading EmployeeID, whose int type has no way
        /// to carry a null.
        /// </summary>
        public bool IsEmployeeIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        /// <summary>
        /// Clearing needs this separate call because the int setter cannot be given null.
        /// </summary>
        public void SetEmployeeIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        /// <summary>
        /// Field index 1. A (string) cast lets a null reference through, whereas unboxing a null to
        /// int or DateTime throws NullReferenceException. Pairing each read with its Is...Null test
        /// keeps both kinds of field predictable.
        /// </summary>
        public string FullName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                // The setter passes whatever reference it is given, null included, straight to
                // SetFieldValue.
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsFullNameNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetFullNameNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        /// <summary>
        /// Field index 2. LastName comes before FirstName (index 3) in this rowset, the same order
        /// EmployeesRow_tableView uses.
        /// </summary>
        public string LastName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(2)));
            }
            set
            {
                _c1DataRow.SetFieldValue(2,value);
            }
        }
        
        public bool IsLastNameNull()
        {
            return _c1DataRow.IsFieldValueNull(2);
        }
        
        public void SetLastNameNull()
        {
            _c1DataRow.SetFieldValueNull(2);
        }
        
        public string FirstName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(3)));
            }
            set
            {
                _c1DataRow.SetFieldValue(3,value);
            }
        }
        
        public bool IsFirstNameNull()
        {
            return _c1DataRow.IsFieldValueNull(3);
        }
        
        public void SetFirstNameNull()
        {
            _c1DataRow.SetFieldValueNull(3);
        }
        
        /// <summary>
        /// Field index 4, followed by TitleOfCourtesy at 5; both are read with the string cast.
        /// </summary>
        public string Title
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(4)));
            }
            set
            {
                _c1DataRow.SetFieldValue(4,value);
            }
        }
        
        public bool IsTitleNull()
        {
            return _c1DataRow.IsFieldValueNull(4);
        }
        
        public void SetTitleNull()
        {
            _c1DataRow.SetFieldValueNull(4);
        }
        
        public string TitleOfCourtesy
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(5)));
            }
            set
            {
                _c1DataRow.SetFieldValue(5,value);
            }
        }
        
        public bool IsTitleOfCourtesyNull()
        {
            return _c1DataRow.IsFieldValueNull(5);
        }
        
        public void SetTitleOfCourtesyNull()
        {
            _c1DataRow.SetFieldValueNull(5);
        }
        
        /// <summary>
        /// Field index 6, unboxed to System.DateTime. Because DateTime is a value type, this getter
        /// has no null to return, so callers that must tell a missing date from a real one use
        /// IsBirthDateNull.
        /// </summary>
        public System.DateTime BirthDate
        {
            get
            {
                return ((System.DateTime)(_c1DataRow.GetFieldValueNotNull(6)));
            }
            set
            {
                _c1DataRow.SetFieldValue(6,value);
            }
        }
        
        public bool IsBirthDateNull()
        {
            return _c1DataRow.IsFieldValueNull(6);
        }
        
        public void SetBirthDateNull()
        {
            _c1DataRow.SetFieldValueNull(6);
        }
        
        /// <summary>
        /// Field index 7, with the same DateTime unboxing as BirthDate.
        /// </summary>
        public System.DateTime HireDate
        {
            get
            {
                return ((System.DateTime)(_c1DataRow.GetFieldValueNotNull(7)));
            }
            set
            {
                _c1DataRow.SetFieldValue(7,value);
            }
        }
        
        public bool IsHireDateNull()
        {
            return _c1DataRow.IsFieldValueNull(7);
        }
        
        public void SetHireDateNull()
        {
            _c1DataRow.SetFieldValueNull(7);
        }
        
        /// <summary>
        /// Fields 8 to 14 (Address, City, Region, PostalCode, Country, HomePhone, Extension) are
        /// all strings, read and written by the same pattern.
        /// </summary>
        public string Address
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(8)));
            }
            set
            {
                _c1DataRow.SetFieldValue(8,value);
            }
        }
        
        public bool IsAddressNull()
        {
            return _c1DataRow.IsFieldValueNull(8);
        }
        
        public void SetAddressNull()
        {
            _c1DataRow.SetFieldValueNull(8);
        }
        
        public string City
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(9)));
            }
            set
            {
                _c1DataRow.SetFieldValue(9,value);
            }
        }
        
        public bool IsCityNull()
        {
            return _c1DataRow.IsFieldValueNull(9);
        }
        
        public void SetCityNull()
        {
            _c1DataRow.SetFieldValueNull(9);
        }
        
        /// <summary>
        /// A string field at index 10. It is separate from the Region rowset wrapped by RegionRow,
        /// and nothing here links the two.
        /// </summary>
        public string Region
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(10)));
            }
            set
            {
                _c1DataRow.SetFieldValue(10,value);
            }
        }
        
        public bool IsRegionNull()
        {
            return _c1DataRow.IsFieldValueNull(10);
        }
        
        public void SetRegionNull()
        {
            _c1DataRow.SetFieldValueNull(10);
        }
        
        public string PostalCode
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(11)));
            }
            set
            {
                _c1DataRow.SetFieldValue(11,value);
            }
        }
        
        public bool IsPostalCodeNull()
        {
            return _c1DataRow.IsFieldValueNull(11);
        }
        
        public void SetPostalCodeNull()
        {
            _c1DataRow.SetFieldValueNull(11);
        }
        
        public string Country
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(12)));
            }
            set
            {
                _c1DataRow.SetFieldValue(12,value);
            }
        }
        
        public bool IsCountryNull()
        {
            return _c1DataRow.IsFieldValueNull(12);
        }
        
        public void SetCountryNull()
        {
            _c1DataRow.SetFieldValueNull(12);
        }
        
        public string HomePhone
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(13)));
            }
            set
            {
                _c1DataRow.SetFieldValue(13,value);
            }
        }
        
        public bool IsHomePhoneNull()
        {
            return _c1DataRow.IsFieldValueNull(13);
        }
        
        public void SetHomePhoneNull()
        {
            _c1DataRow.SetFieldValueNull(13);
        }
        
        public string Extension
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(14)));
            }
            set
            {
                _c1DataRow.SetFieldValue(14,value);
            }
        }
        
        public bool IsExtensionNull()
        {
            return _c1DataRow.IsFieldValueNull(14);
        }
        
        public void SetExtensionNull()
        {
            _c1DataRow.SetFieldValueNull(14);
        }
        
        /// <summary>
        /// Field index 15, cast to byte[]. A stored value of any other type, such as a string,
        /// makes the cast throw InvalidCastException.
        /// </summary>
        public byte[] Photo
        {
            get
            {
                return ((byte[])(_c1DataRow.GetFieldValueNotNull(15)));
            }
            set
            {
                _c1DataRow.SetFieldValue(15,value);
            }
        }
        
        public bool IsPhotoNull()
        {
            return _c1DataRow.IsFieldValueNull(15);
        }
        
        public void SetPhotoNull()
        {
            _c1DataRow.SetFieldValueNull(15);
        }
        
        public string Notes
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(16)));
            }
            set
            {
                _c1DataRow.SetFieldValue(16,value);
            }
        }
        
        public bool IsNotesNull()
        {
            return _c1DataRow.IsFieldValueNull(16);
        }
        
        public void SetNotesNull()
        {
            _c1DataRow.SetFieldValueNull(16);
        }
        
        /// <summary>
        /// Field index 17, an int like EmployeeID. This property only reads and writes the stored
        /// number; it resolves no other row.
        /// </summary>
        public int ReportsTo
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(17)));
            }
            set
            {
                _c1DataRow.SetFieldValue(17,value);
            }
        }
        
        public bool IsReportsToNull()
        {
            return _c1DataRow.IsFieldValueNull(17);
        }
        
        public void SetReportsToNull()
        {
            _c1DataRow.SetFieldValueNull(17);
        }
        
        /// <summary>
        /// Field index 18, the last of the Employees fields.
        /// </summary>
        public string PhotoPath
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(18)));
            }
            set
            {
                _c1DataRow.SetFieldValue(18,value);
            }
        }
        
        public bool IsPhotoPathNull()
        {
            return _c1DataRow.IsFieldValueNull(18);
        }
        
        public void SetPhotoPathNull()
        {
            _c1DataRow.SetFieldValueNull(18);
        }
        
        // relations
        public EmployeesRow[] GetEmployeesRows()
        {
            // Looks up children through the self relation named Employees - Employees, so the
            // results are other Employees rows. The relation is found by this name alone, so the
            // string must be kept in step with the relation's name in the schema, spaces around
            // the dash included.
            C1.Data.C1DataRow[] __rows = _c1DataRow.GetChildRows("Employees - Employees" );
            int __length = __rows.Length;
            // The array is the same length as the child rows. With no children the loop never
            // runs, and an empty array, not null, is returned.
            EmployeesRow[] __tbl = new EmployeesRow[__length];
            for (int __i = 0; (__i < __length); __i = (__i + 1))
            {
                // Each child is wrapped with the internal constructor, which does not call
                // CheckFullRowsetName, so the result relies on the relation yielding Employees
                // rows.
                __tbl[__i] = new EmployeesRow(__rows[__i]);
            }
            return __tbl;
        }
        
        /// <summary>
        /// Walks the same self relation in the parent direction and returns at most one row.
        /// </summary>
        public EmployeesRow GetEmployeesRow()
        {
            C1.Data.C1DataRow __row = _c1DataRow.GetParentRow("Employees - Employees");
            // When GetParentRow gives null, the method returns null instead of wrapping it, since
            // a wrapper over null would fail on its first member access.
            return ((__row == null)
                        ? null
                        : new EmployeesRow(__row));
        }
        
        /// <summary>
        /// Gets children through Employees - EmployeeTerritories.
        /// EmployeeTerritoriesRow.GetEmployeesRow walks the same relation back, so together the two
        /// move between an employee and its territory links.
        /// </summary>
        public EmployeeTerritoriesRow[] GetEmployeeTerritoriesRows()
        {
            C1.Data.C1DataRow[] __rows = _c1DataRow.GetChildRows("Employees - EmployeeTerritories" );
            int __length = __rows.Length;
            EmployeeTerritoriesRow[] __tbl = new EmployeeTerritoriesRow[__length];
            for (int __i = 0; (__i < __length); __i = (__i + 1))
            {
                __tbl[__i] = new EmployeeTerritoriesRow(__rows[__i]);
            }
            return __tbl;
        }
    }

    /// <summary>
    /// Typed view of one EmployeeTerritories row: EmployeeID at index 0 and TerritoryID at 1. Two
    /// parent relations tie each row to one Employees row and one Territories row.
    /// </summary>
    public class EmployeeTerritoriesRow
    {

        private C1.Data.C1DataRow _c1DataRow;

        /// <summary>
        /// Internal like the other wrappers; GetEmployeeTerritoriesRows on both EmployeesRow and
        /// TerritoriesRow build through it directly.
        /// </summary>
        internal EmployeeTerritoriesRow(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static EmployeeTerritoriesRow Obj(C1.Data.C1DataRow dr)
        {
            
            // The same guard as EmployeesRow.Obj, checked against EmployeeTerritories; a
            // Territories row passed here returns null.
            if (dr == null || !dr.CheckFullRowsetName(@"", @"EmployeeTerritories"))
            {
                return null;
            }
            else
            {
                return new EmployeeTerritoriesRow(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// Field index 0, an int unboxed the same way as EmployeesRow.EmployeeID.
        /// </summary>
        public int EmployeeID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsEmployeeIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetEmployeeIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        /// <summary>
        /// Field index 1, a string, whereas EmployeeID is an int. TerritoriesRow keeps its
        /// TerritoryID at index 0, so the two classes use different indices for it.
        /// </summary>
        public string TerritoryID
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsTerritoryIDNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetTerritoryIDNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        // relations
        public EmployeesRow GetEmployeesRow()
        {
            // Gets the parent through Employees - EmployeeTerritories, or null when no parent row
            // is found.
            C1.Data.C1DataRow __row = _c1DataRow.GetParentRow("Employees - EmployeeTerritories");
            return ((__row == null)
                        ? null
                        : new EmployeesRow(__row));
        }
        
        public TerritoriesRow GetTerritoriesRow()
        {
            // Gets the parent through Territories - EmployeeTerritories, the relation that
            // TerritoriesRow.GetEmployeeTerritoriesRows walks downward.
            C1.Data.C1DataRow __row = _c1DataRow.GetParentRow("Territories - EmployeeTerritories");
            return ((__row == null)
                        ? null
                        : new TerritoriesRow(__row));
        }
    }

    /// <summary>
    /// Typed view of one Region row: RegionID at index 0 and RegionDescription at 1, with one child
    /// relation to Territories.
    /// </summary>
    public class RegionRow
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal RegionRow(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static RegionRow Obj(C1.Data.C1DataRow dr)
        {
            
            // Returns null for a null row or for any row whose rowset is not Region.
            if (dr == null || !dr.CheckFullRowsetName(@"", @"Region"))
            {
                return null;
            }
            else
            {
                return new RegionRow(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// Field index 0. In TerritoriesRow the RegionID field sits at index 2 instead.
        /// </summary>
        public int RegionID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsRegionIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetRegionIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        public string RegionDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsRegionDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetRegionDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        // relations
        public TerritoriesRow[] GetTerritoriesRows()
        {
            // Gets children through Region - Territories; TerritoriesRow.GetRegionRow walks the
            // same relation back up.
            C1.Data.C1DataRow[] __rows = _c1DataRow.GetChildRows("Region - Territories" );
            int __length = __rows.Length;
            // Zero territories give a zero-length array, so callers can loop over the result
            // without a null test.
            TerritoriesRow[] __tbl = new TerritoriesRow[__length];
            for (int __i = 0; (__i < __length); __i = (__i + 1))
            {
                __tbl[__i] = new TerritoriesRow(__rows[__i]);
            }
            return __tbl;
        }
    }

    /// <summary>
    /// Typed view of one Territories row in the base rowset. It has three fields, one parent
    /// relation to Region and one child relation to EmployeeTerritories. TerritoriesRow_tableView
    /// exposes only the first two of these fields, under a different rowset check.
    /// </summary>
    public class TerritoriesRow
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal TerritoriesRow(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static TerritoriesRow Obj(C1.Data.C1DataRow dr)
        {
            
            // TerritoriesRow_tableView.Obj asks about the same table name but passes
            // TerritoriesDataSet as the first argument, so the two factories differ by that
            // argument alone.
            if (dr == null || !dr.CheckFullRowsetName(@"", @"Territories"))
            {
                return null;
            }
            else
            {
                return new TerritoriesRow(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// Field index 0, a string key here, whereas RegionID at index 2 is an int.
        /// </summary>
        public string TerritoryID
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsTerritoryIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetTerritoryIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        public string TerritoryDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsTerritoryDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetTerritoryDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        /// <summary>
        /// Field index 2, the last field of this rowset. Its int return type cannot express a null,
        /// so IsRegionIDNull is the way to detect one.
        /// </summary>
        public int RegionID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(2)));
            }
            set
            {
                _c1DataRow.SetFieldValue(2,value);
            }
        }
        
        public bool IsRegionIDNull()
        {
            return _c1DataRow.IsFieldValueNull(2);
        }
        
        public void SetRegionIDNull()
        {
            _c1DataRow.SetFieldValueNull(2);
        }
        
        // relations
        public RegionRow GetRegionRow()
        {
            // Returns the single Region parent, or null when GetParentRow finds none.
            C1.Data.C1DataRow __row = _c1DataRow.GetParentRow("Region - Territories");
            return ((__row == null)
                        ? null
                        : new RegionRow(__row));
        }
        
        public EmployeeTerritoriesRow[] GetEmployeeTerritoriesRows()
        {
            // Gets children through Territories - EmployeeTerritories; each one is wrapped without
            // an Obj check.
            C1.Data.C1DataRow[] __rows = _c1DataRow.GetChildRows("Territories - EmployeeTerritories" );
            int __length = __rows.Length;
            EmployeeTerritoriesRow[] __tbl = new EmployeeTerritoriesRow[__length];
            for (int __i = 0; (__i < __length); __i = (__i + 1))
            {
                __tbl[__i] = new EmployeeTerritoriesRow(__rows[__i]);
            }
            return __tbl;
        }
    }

    /// <summary>
    /// Typed view of one ET_Relation row. Nine fields mix employee, territory and region values in
    /// a single flat row. Unlike the other base wrappers it has no relation methods, so callers
    /// reach related data only through its own stored values.
    /// </summary>
    public class ET_RelationRow
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal ET_RelationRow(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static ET_RelationRow Obj(C1.Data.C1DataRow dr)
        {
            
            // Checked against the ET_Relation rowset. ET_RelationRow_tableView.Obj checks the same
            // table name with ETRelationDataSet as the first argument.
            if (dr == null || !dr.CheckFullRowsetName(@"", @"ET_Relation"))
            {
                return null;
            }
            else
            {
                return new ET_RelationRow(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// The field order here is EmployeeID 0, TerritoryID 1, FullName 2, TerritoryDescription 3,
        /// RegionID 4, RegionDescription 5, KeyField 6, FirstName 7, LastName 8.
        /// ET_RelationRow_tableView swaps indices 1 and 2, so an index copied between the two
        /// classes reads the wrong field.
        /// </summary>
        public int EmployeeID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsEmployeeIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetEmployeeIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        public string TerritoryID
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsTerritoryIDNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetTerritoryIDNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        /// <summary>
        /// Index 2 here, but index 1 in ET_RelationRow_tableView.
        /// </summary>
        public string FullName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(2)));
            }
            set
            {
                _c1DataRow.SetFieldValue(2,value);
            }
        }
        
        public bool IsFullNameNull()
        {
            return _c1DataRow.IsFieldValueNull(2);
        }
        
        public void SetFullNameNull()
        {
            _c1DataRow.SetFieldValueNull(2);
        }
        
        public string TerritoryDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(3)));
            }
            set
            {
                _c1DataRow.SetFieldValue(3,value);
            }
        }
        
        public bool IsTerritoryDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(3);
        }
        
        public void SetTerritoryDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(3);
        }
        
        /// <summary>
        /// Field index 4, the only int besides EmployeeID; every other field of this rowset is read
        /// as a string.
        /// </summary>
        public int RegionID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(4)));
            }
            set
            {
                _c1DataRow.SetFieldValue(4,value);
            }
        }
        
        public bool IsRegionIDNull()
        {
            return _c1DataRow.IsFieldValueNull(4);
        }
        
        public void SetRegionIDNull()
        {
            _c1DataRow.SetFieldValueNull(4);
        }
        
        public string RegionDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(5)));
            }
            set
            {
                _c1DataRow.SetFieldValue(5,value);
            }
        }
        
        public bool IsRegionDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(5);
        }
        
        public void SetRegionDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(5);
        }
        
        /// <summary>
        /// Field index 6, a string. The wrapper treats it like any other field and builds nothing
        /// from it.
        /// </summary>
        public string KeyField
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(6)));
            }
            set
            {
                _c1DataRow.SetFieldValue(6,value);
            }
        }
        
        public bool IsKeyFieldNull()
        {
            return _c1DataRow.IsFieldValueNull(6);
        }
        
        public void SetKeyFieldNull()
        {
            _c1DataRow.SetFieldValueNull(6);
        }
        
        /// <summary>
        /// Index 7 here, while EmployeesRow keeps FirstName at 3. Each class carries its own
        /// indices, and they are not interchangeable.
        /// </summary>
        public string FirstName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(7)));
            }
            set
            {
                _c1DataRow.SetFieldValue(7,value);
            }
        }
        
        public bool IsFirstNameNull()
        {
            return _c1DataRow.IsFieldValueNull(7);
        }
        
        public void SetFirstNameNull()
        {
            _c1DataRow.SetFieldValueNull(7);
        }
        
        public string LastName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(8)));
            }
            set
            {
                _c1DataRow.SetFieldValue(8,value);
            }
        }
        
        public bool IsLastNameNull()
        {
            return _c1DataRow.IsFieldValueNull(8);
        }
        
        public void SetLastNameNull()
        {
            _c1DataRow.SetFieldValueNull(8);
        }
    }

    /// <summary>
    /// Typed view of a Territories row checked against TerritoriesDataSet rather than the base
    /// rowset. It exposes only TerritoryID at 0 and TerritoryDescription at 1 and has no relation
    /// methods.
    /// </summary>
    public class TerritoriesRow_tableView
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal TerritoriesRow_tableView(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static TerritoriesRow_tableView Obj(C1.Data.C1DataRow dr)
        {
            
            // Both names go to CheckFullRowsetName, so a row must match TerritoriesDataSet as well
            // as Territories. A null row or a mismatch returns null.
            if (dr == null || !dr.CheckFullRowsetName(@"TerritoriesDataSet", @"Territories"))
            {
                return null;
            }
            else
            {
                return new TerritoriesRow_tableView(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// Indices 0 and 1 match TerritoriesRow, but this wrapper has no RegionID at 2.
        /// </summary>
        public string TerritoryID
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsTerritoryIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetTerritoryIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        public string TerritoryDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsTerritoryDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetTerritoryDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
    }

    /// <summary>
    /// Typed view of an ET_Relation row checked against ETRelationDataSet. It has the same nine
    /// fields as ET_RelationRow in a different order and no relation methods.
    /// </summary>
    public class ET_RelationRow_tableView
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal ET_RelationRow_tableView(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static ET_RelationRow_tableView Obj(C1.Data.C1DataRow dr)
        {
            
            // Accepts only rows for which CheckFullRowsetName matches both ETRelationDataSet and
            // ET_Relation. Anything else, null included, gives null.
            if (dr == null || !dr.CheckFullRowsetName(@"ETRelationDataSet", @"ET_Relation"))
            {
                return null;
            }
            else
            {
                return new ET_RelationRow_tableView(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        public int EmployeeID
        {
            get
            {
                // Unboxed to int like every EmployeeID getter in these wrappers, so a differently
                // typed stored value throws InvalidCastException.
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsEmployeeIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetEmployeeIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        /// <summary>
        /// FullName is at 1 and TerritoryID at 2 here, the reverse of ET_RelationRow. From
        /// TerritoryDescription at 3 to LastName at 8 the two classes agree.
        /// </summary>
        public string FullName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsFullNameNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetFullNameNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        public string TerritoryID
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(2)));
            }
            set
            {
                _c1DataRow.SetFieldValue(2,value);
            }
        }
        
        public bool IsTerritoryIDNull()
        {
            return _c1DataRow.IsFieldValueNull(2);
        }
        
        public void SetTerritoryIDNull()
        {
            _c1DataRow.SetFieldValueNull(2);
        }
        
        public string TerritoryDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(3)));
            }
            set
            {
                _c1DataRow.SetFieldValue(3,value);
            }
        }
        
        public bool IsTerritoryDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(3);
        }
        
        public void SetTerritoryDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(3);
        }
        
        /// <summary>
        /// Field index 4. The int return type cannot express a null, so IsRegionIDNull is the way
        /// to detect one.
        /// </summary>
        public int RegionID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(4)));
            }
            set
            {
                _c1DataRow.SetFieldValue(4,value);
            }
        }
        
        public bool IsRegionIDNull()
        {
            return _c1DataRow.IsFieldValueNull(4);
        }
        
        public void SetRegionIDNull()
        {
            _c1DataRow.SetFieldValueNull(4);
        }
        
        public string RegionDescription
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(5)));
            }
            set
            {
                _c1DataRow.SetFieldValue(5,value);
            }
        }
        
        public bool IsRegionDescriptionNull()
        {
            return _c1DataRow.IsFieldValueNull(5);
        }
        
        public void SetRegionDescriptionNull()
        {
            _c1DataRow.SetFieldValueNull(5);
        }
        
        public string KeyField
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(6)));
            }
            set
            {
                _c1DataRow.SetFieldValue(6,value);
            }
        }
        
        public bool IsKeyFieldNull()
        {
            return _c1DataRow.IsFieldValueNull(6);
        }
        
        public void SetKeyFieldNull()
        {
            _c1DataRow.SetFieldValueNull(6);
        }
        
        public string FirstName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(7)));
            }
            set
            {
                _c1DataRow.SetFieldValue(7,value);
            }
        }
        
        public bool IsFirstNameNull()
        {
            return _c1DataRow.IsFieldValueNull(7);
        }
        
        public void SetFirstNameNull()
        {
            _c1DataRow.SetFieldValueNull(7);
        }
        
        public string LastName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(8)));
            }
            set
            {
                _c1DataRow.SetFieldValue(8,value);
            }
        }
        
        public bool IsLastNameNull()
        {
            return _c1DataRow.IsFieldValueNull(8);
        }
        
        public void SetLastNameNull()
        {
            _c1DataRow.SetFieldValueNull(8);
        }
    }

    /// <summary>
    /// Typed view of an Employees row checked against ETRelationDataSet, the same data-set name
    /// ET_RelationRow_tableView uses. It carries only four fields, at the same indices EmployeesRow
    /// uses for them.
    /// </summary>
    public class EmployeesRow_tableView
    {

        private C1.Data.C1DataRow _c1DataRow;

        internal EmployeesRow_tableView(C1.Data.C1DataRow dr)
        {
            _c1DataRow = dr;
        }

        // creates an object wrapper for the current row of the DataView
        public static EmployeesRow_tableView Obj(C1.Data.C1DataRow dr)
        {
            
            // Matches the Employees table under ETRelationDataSet. EmployeesRow.Obj asks about
            // Employees with a different first argument, so the two factories differ only in that
            // argument.
            if (dr == null || !dr.CheckFullRowsetName(@"ETRelationDataSet", @"Employees"))
            {
                return null;
            }
            else
            {
                return new EmployeesRow_tableView(dr);
            }
        }
        
        public C1.Data.C1DataRow Row
        {
            get
            {
                return _c1DataRow;
            }
        }
        
        /// <summary>
        /// The order is EmployeeID 0, FullName 1, LastName 2, FirstName 3, the same as
        /// EmployeesRow, so the indices line up between the two for these fields.
        /// </summary>
        public int EmployeeID
        {
            get
            {
                return ((int)(_c1DataRow.GetFieldValueNotNull(0)));
            }
            set
            {
                _c1DataRow.SetFieldValue(0,value);
            }
        }
        
        public bool IsEmployeeIDNull()
        {
            return _c1DataRow.IsFieldValueNull(0);
        }
        
        public void SetEmployeeIDNull()
        {
            _c1DataRow.SetFieldValueNull(0);
        }
        
        public string FullName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(1)));
            }
            set
            {
                _c1DataRow.SetFieldValue(1,value);
            }
        }
        
        public bool IsFullNameNull()
        {
            return _c1DataRow.IsFieldValueNull(1);
        }
        
        public void SetFullNameNull()
        {
            _c1DataRow.SetFieldValueNull(1);
        }
        
        public string LastName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(2)));
            }
            set
            {
                _c1DataRow.SetFieldValue(2,value);
            }
        }
        
        public bool IsLastNameNull()
        {
            return _c1DataRow.IsFieldValueNull(2);
        }
        
        public void SetLastNameNull()
        {
            _c1DataRow.SetFieldValueNull(2);
        }
        
        /// <summary>
        /// Field index 3, the last field this wrapper exposes; it offers no relation methods
        /// either.
        /// </summary>
        public string FirstName
        {
            get
            {
                return ((string)(_c1DataRow.GetFieldValueNotNull(3)));
            }
            set
            {
                _c1DataRow.SetFieldValue(3,value);
            }
        }
        
        public bool IsFirstNameNull()
        {
            return _c1DataRow.IsFieldValueNull(3);
        }
        
        public void SetFirstNameNull()
        {
            _c1DataRow.SetFieldValueNull(3);
        }
    }
}
