// Fills the employees data set through the DataLibrary schema and prints, through the typed row
// wrappers, each employee with the manager and the people who report to them.
using System;
using System.Linq;
using C1.Data;
using DataLibrary.DataObjects;

static class Program
{
	static void Main()
	{
		var employees = new C1DataSet { DataLibrary = "DataLibrary", SchemaClassName = "DataLibrary.DataClass", DataSetDef = "EmployeesDataSet" };
		employees.Fill();
		foreach (C1DataRow row in employees.TableViews("Employees").Rows)
		{
			EmployeesRow employee = EmployeesRow.Obj(row), manager = employee.GetEmployeesRow();
			string reports = string.Join(", ", employee.GetEmployeesRows().Select(r => r.FullName));
			Console.WriteLine($"{employee.FullName}, {employee.Title}; manager: {manager?.FullName ?? "(none)"}; reports: {(reports == "" ? "(none)" : reports)}");
		}
	}
}
