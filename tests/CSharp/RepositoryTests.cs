/*
 * Runs the repositories against a real database file: each test gets a fresh temporary copy made
 * from the shipped schema, and a shared DatabaseLocation points every repository at that file.
 * xUnit builds a new instance of the class for each test, so rows never carry over between tests,
 * and Dispose deletes the file afterwards. Tests save DAOs, check the key written back onto the
 * object, and read the row back through the repository. Tables the code under test only reads or
 * updates are first seeded with raw SQL through Execute.
 */
using System;
using System.IO;
using System.Linq;
using DynaTest.DataAccess;
using DynaTest.DataAccess.RepositoriesImpl;
using DynaTest.DataAccessObjects;
using Xunit;

// Each test runs on a fresh database made from the shipped schema, as the build makes the blank one.
public class RepositoryTests : IDisposable
{
    /// <summary>
    /// Field initialisers run before the constructor body, so the file already holds the blank
    /// schema when the location is pointed at it.
    /// </summary>
    private readonly string _dbFile = TestDatabase.Create();
    private readonly DatabaseLocation _location = new DatabaseLocation();

    public RepositoryTests()
    {
        _location.DBLocation = _dbFile;
    }

    public void Dispose()
    {
        File.Delete(_dbFile);
    }

    /// <summary>
    /// Writes straight to the file and bypasses every repository, for seeding rows that no
    /// repository inserts.
    /// </summary>
    private void Execute(string sql)
    {
        TestDatabase.Execute(_dbFile, sql);
    }

    [Fact]
    public void NewCustomerGetsItsKeyAndReadsBack()
    {
        var repository = new CustomerRepository(_location);
        var first = new CustomerDao { CustomerName = "Farm One" };
        var second = new CustomerDao { CustomerName = "Farm Two", ContactName = "Ann", PostCode = "AB1 2CD", ContactEmail = "ann@farm" };
        repository.SaveCustomer(first);
        repository.SaveCustomer(second);

        // On a blank database the first save takes key 1, so the second customer must get key 2
        // written back into its DAO.
        Assert.Equal(2, second.CustomerId);
        // Takes the last row returned as the second customer saved.
        CustomerDao read = repository.GetCustomers().Last();
        // Address was never set, so it must read back as null; the two arrays are compared element
        // by element.
        Assert.Equal(new object[] { 2, "Farm Two", "Ann", null, "AB1 2CD", "ann@farm" },
            new object[] { read.CustomerId, read.CustomerName, read.ContactName, read.Address, read.PostCode, read.ContactEmail });
        // Checks that saving stamped the row with the current time, not a default.
        Assert.True(read.UpdatedAt > DateTime.Now.AddMinutes(-1));
    }

    [Fact]
    public void SavedCustomerIsUpdatedAndShownAfterTheLocationChanges()
    {
        var repository = new CustomerRepository(_location);
        var customer = new CustomerDao { CustomerName = "Farm One" };
        repository.SaveCustomer(customer);
        // A second save of the same object must update this row rather than insert another, which
        // Single below confirms.
        Assert.Single(repository.GetCustomers());

        customer.CustomerName = "Farm Renamed";
        customer.ContactFaxNo = "0123";
        repository.SaveCustomer(customer);
        // Setting the location again, to the same path, must not stop the repository from reading
        // the updated row.
        _location.DBLocation = _dbFile;

        CustomerDao read = repository.GetCustomers().Single();
        Assert.Equal("Farm Renamed", read.CustomerName);
        Assert.Equal("0123", read.ContactFaxNo);
    }

    [Fact]
    public void NewCustomerTractorGetsItsKeyAndReadsBack()
    {
        var repository = new CustomerTractorRepository(_location);
        var tractor = new CustomerTractorDao { CustomerId = 4, TractorId = 7, Registration = "AB12 CDE", TractorYear = 2009 };
        repository.SaveCustomerTractor(tractor);

        Assert.Equal(1, tractor.CustTractorId);
        // A new repository reads back, so the values must come from the file.
        CustomerTractorDao read = new CustomerTractorRepository(_location).GetCustomerTractors().Single();
        Assert.Equal(new object[] { 1, 4, 7, "AB12 CDE", null, 2009 },
            new object[] { read.CustTractorId, read.CustomerId, read.TractorId, read.Registration, read.SerialNo, read.TractorYear });
        Assert.NotNull(read.UpdatedAt);
    }

    [Fact]
    public void SavedCustomerTractorIsUpdated()
    {
        var repository = new CustomerTractorRepository(_location);
        var tractor = new CustomerTractorDao { CustomerId = 4, Registration = "AB12 CDE" };
        repository.SaveCustomerTractor(tractor);
        tractor.SerialNo = "SN-9";
        // Setting a value to null on update must clear the stored value, not keep the old one.
        tractor.TractorYear = null;
        repository.SaveCustomerTractor(tractor);

        CustomerTractorDao read = new CustomerTractorRepository(_location).GetCustomerTractors().Single();
        Assert.Equal("SN-9", read.SerialNo);
        Assert.Null(read.TractorYear);
    }

    [Fact]
    public void NewTractorModelGetsItsKeyAndReadsBack()
    {
        var repository = new TractorRepository(_location);
        // EngineType is left out, so it must read back as null.
        var model = new TractorDao { Make = "Make A", Model = "M 100", EngineRatedSpeedRpm = 2200, PTORatedSpeedRpm = 540, EngineCylinders = 4, CubicCapacity = 4400, EnginePTOLossPP10k = 1200, Notes = "n" };
        repository.SaveTractor(model);

        Assert.Equal(1, model.TractorId);
        TractorDao read = new TractorRepository(_location).GetTractors().Single();
        Assert.Equal(new object[] { 1, "Make A", "M 100", 2200, 540, null, 4, 4400, 1200, "n" },
            new object[] { read.TractorId, read.Make, read.Model, read.EngineRatedSpeedRpm, read.PTORatedSpeedRpm, read.EngineType, read.EngineCylinders, read.CubicCapacity, read.EnginePTOLossPP10k, read.Notes });
        Assert.NotNull(read.UpdatedAt);
    }

    [Fact]
    public void SavedTractorModelIsUpdated()
    {
        var repository = new TractorRepository(_location);
        var model = new TractorDao { Make = "Make A", Model = "M 100" };
        repository.SaveTractor(model);
        model.Model = "M 110";
        model.EngineType = "Diesel";
        repository.SaveTractor(model);

        TractorDao read = new TractorRepository(_location).GetTractors().Single();
        Assert.Equal("M 110", read.Model);
        Assert.Equal("Diesel", read.EngineType);
    }

    [Fact]
    public void MakesAreReadWithTheirEngineFlag()
    {
        // Rows are inserted in order, so Engine B gets key 2.
        Execute("insert into xManufacturer (Make, EngineManufacturer) values ('Make A', 0), ('Engine B', 1)");

        var makes = new ManufacturerRepository(_location).GetManufacturers().ToList();

        Assert.Equal(new[] { "Make A", "Engine B" }, makes.Select(m => m.Make));
        // The engine flag comes back as a nullable byte holding the stored 0 or 1.
        Assert.Equal(new byte?[] { 0, 1 }, makes.Select(m => m.EngineManufacturerNumeric));
        Assert.Equal(2, makes[1].MakeId);
    }

    [Fact]
    public void TestIsReadAndItsResultsUpdated()
    {
        // The only row, so it gets key 1; PTOSpeed is mapped to PTOSpeedRpm.
        Execute("insert into aTest (PTOSpeed, GearBoxMode, EngineRatedSpeed, MaxPowerkW, StartDate) values (540, 'PTO', 2200, 61.5, '2024-03-01 10:20:30')");
        var repository = new TestRepository(_location);

        TestDao test = repository.GetTest(1);
        Assert.Equal(new object[] { 1, 540, "PTO", 2200, 61.5, new DateTime(2024, 3, 1, 10, 20, 30) },
            new object[] { test.TestId, test.PTOSpeedRpm, test.GearBoxModeString, test.EngineRatedSpeedRpm, test.MaxPowerkW, test.TestStartedAt });

        test.MaxPowerkW = 63.25;
        test.TestStartedAt = new DateTime(2024, 3, 2, 8, 0, 0);
        repository.UpsertTest(test);

        TestDao read = repository.GetTest(1);
        Assert.Equal(63.25, read.MaxPowerkW);
        Assert.Equal(new DateTime(2024, 3, 2, 8, 0, 0), read.TestStartedAt);
        // A column the update did not change must keep its stored value.
        Assert.Equal(540, read.PTOSpeedRpm);
    }

    [Fact]
    public void NewTestIsRefused()
    {
        var repository = new TestRepository(_location);

        // A DAO that was never read from the database is refused on save, and with no rows at all
        // GetFirstTest returns null.
        Assert.Throws<NotImplementedException>(() => repository.UpsertTest(new TestDao { GearBoxModeString = "PTO" }));
        Assert.Null(repository.GetFirstTest(null, null, null));
    }

    [Fact]
    public void NavigationSkipsTestsOfTheOtherKind()
    {
        Execute("insert into aTest (GearBoxMode) values ('PTO'), ('Engine'), ('PTO')");
        var repository = new TestRepository(_location);

        // Rows are 1 PTO, 2 Engine, 3 PTO; with the flag true, moving forward from 1 skips row 2
        // and lands on 3.
        Assert.Equal(3, repository.GetNextTest(1, true, null, null).TestId);
        Assert.Equal(1, repository.GetPreviousTest(3, true, null, null).TestId);
        // With the flag false, nothing comes after row 2.
        Assert.False(repository.HasNextTest(2, false));
    }
}
