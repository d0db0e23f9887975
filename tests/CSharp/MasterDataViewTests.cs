/*
 * Opens the master data forms on a MasterDataViewModel built over a new database, and drives them
 * through their controls. These are the list view, the customer-tractor view and the tractor model
 * view. NewViewModel saves the given customers through CustomerRepository, then builds the view
 * model from collections that all use the same database location. Resources serves every resource
 * interface: tags come back as text, each icon is the application icon and log messages are
 * dropped. ShowDialog blocks until its form closes, so modal forms are driven from a Shown handler
 * or a timer that ends by clicking Cancel.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CalleVik.DomainCollections;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels;
using DynaTest.DataAccess;
using DynaTest.DataAccess.RepositoriesImpl;
using DynaTest.DataAccessObjects;
using DynaTest.Views;
using DynaTest.Views.frmListViewConfiguration;
using Xunit;

[Collection("CalleVik commands")]
public class MasterDataViewTests
{
    /// <summary>
    /// One object for all three interfaces, passed to the view model once per role.
    /// </summary>
    private class Resources : IStringResource, IIconResource, ISimpleLog
    {
        public string GetString(string tag) { return tag; }
        public Icon GetIcon(string iconName) { return SystemIcons.Application; }
        public void LogMessage(string message, bool info = false, bool timeStamp = true) { }
    }

    // The view model on a new database holding these customers.
    private static MasterDataViewModel NewViewModel(params CustomerDao[] customerDaos)
    {
        // Each call makes a new database file, so tests share no rows.
        var location = new DatabaseLocation { DBLocation = TestDatabase.Create() };
        var customers = new CustomerRepository(location);
        foreach (CustomerDao customer in customerDaos)
            customers.SaveCustomer(customer);
        var resources = new Resources();
        return new MasterDataViewModel(resources, resources, resources,
            new CustomerTractorCollection(new CustomerTractorRepository(location)), new CustomerCollection(customers),
            new TractorCollection(new TractorRepository(location)), new ManufacturerCollection(new ManufacturerRepository(location)));
    }

    [Fact]
    public void ListFiltersCustomersFromTheDatabaseAndReturnsTheSelectedOne()
    {
        var viewModel = NewViewModel(new CustomerDao { CustomerName = "Smith Farm" },
            new CustomerDao { CustomerName = "Jones", ContactName = "Ann Smith" }, new CustomerDao { CustomerName = "Brown" });

        // A search list opened with "smi" already typed. It keeps "Smith Farm" by its name and
        // "Jones" by its contact "Ann Smith", but not "Brown", so 2 rows.
        using (var form = new frmListView(frmListView.MasterDataType.Customer, viewModel, ScreenPurpose.Search, false, false, "smi"))
        {
            form.Show();
            DataGridView grid = form.Controls.Find("dgrdList2", true).OfType<DataGridView>().Single();
            Assert.Equal(2, grid.Rows.Count);
            // The first row is the current item when the form opens.
            Assert.Equal("Smith Farm", (string)form.CurrentItem.CustomerName);

            grid.Rows[1].Selected = true;
            // Moving the current cell to row 1 makes that row's customer the current item.
            grid.CurrentCell = grid.Rows[1].Cells[1];
            Assert.Equal("Jones", (string)form.CurrentItem.CustomerName);

            form.txtSearch.Text = "";
            // Clearing the search text shows all 3 customers again.
            Assert.Equal(3, grid.Rows.Count);
        }
    }

    [Fact]
    public void CancelInANewCustomerTractorWithACustomerChosenClosesItWithNoCustomer()
    {
        var viewModel = NewViewModel(new CustomerDao { CustomerName = "Smith Farm" });
        // A static, set to this view model's customers before the form opens; it stays set for
        // later tests.
        CustomerTractorDO.CustomerCollection = viewModel.Customers;
        viewModel.CurrentCustomerTractor = new CustomerTractorDO();

        using (var form = new frmCustomerTractorView(viewModel, false))
        {
            form.Shown += (sender, e) =>
            {
                // Choosing index 1 in the combo box sets the new tractor's CustomerId.
                form.Controls.Find("cboCustomerName", true).OfType<ComboBox>().Single().SelectedIndex = 1;
                Assert.NotNull(viewModel.CurrentCustomerTractor.CustomerId);
                form.Controls.Find("btnCancel", true).OfType<Button>().Single().PerformClick();
            };
            Assert.Equal(DialogResult.Cancel, form.ShowDialog());
            // Cancel closes the form and clears the CustomerId chosen while it was open.
            Assert.Null(viewModel.CurrentCustomerTractor.CustomerId);
        }
    }

    [Fact]
    public void LeavingAWrongFieldOfANewCustomerTractorAfterARefusedOKMovesTheFocusOn()
    {
        var viewModel = NewViewModel();
        CustomerTractorDO.CustomerCollection = viewModel.Customers;
        viewModel.CurrentCustomerTractor = new CustomerTractorDO();

        using (var form = new frmCustomerTractorView(viewModel, false))
        {
            string focused = null;
            form.Shown += (sender, e) =>
            {
                // OK on an empty new item is refused, so the form stays open.
                form.Controls.Find("btnOK", true).OfType<Button>().Single().PerformClick();
                form.Controls.Find("cboModel", true).Single().Select();
                form.Controls.Find("btnCancel", true).Single().Select();
                // Focus must have moved from the model combo to Cancel after the refused OK.
                focused = form.ActiveControl.Name;
                form.Controls.Find("btnCancel", true).OfType<Button>().Single().PerformClick();
            };
            Assert.Equal(DialogResult.Cancel, form.ShowDialog());
            Assert.Equal("btnCancel", focused);
        }
    }

    [Fact]
    public void LeavingAnEmptyModelOfANewTractorModelMovesTheFocusOn()
    {
        var viewModel = NewViewModel();
        viewModel.CurrentTractor = new TractorDO();

        using (var form = new frmTractorModelView(viewModel, false))
        {
            string focused = null;
            form.Shown += (sender, e) =>
            {
                form.Controls.Find("txtModel", true).Single().Select();
                form.Controls.Find("txtEngineType", true).Single().Select();
                // With the model still empty, focus must still move on to the engine type field.
                focused = form.ActiveControl.Name;
                form.Controls.Find("btnCancel", true).OfType<Button>().Single().PerformClick();
            };
            Assert.Equal(DialogResult.Cancel, form.ShowDialog());
            Assert.Equal("txtEngineType", focused);
        }
    }

    [Fact]
    public void NewFromTheEngineModelListOpensAnEngineModel()
    {
        var viewModel = NewViewModel();
        string title = null;

        // The tractor list, opened with its last flag true.
        using (var form = new frmListView(frmListView.MasterDataType.Tractor, viewModel, ScreenPurpose.ListAll, false, true))
        using (var answer = new Timer { Interval = 300 })
        {
            answer.Tick += (sender, e) =>
            {
                Form model = Application.OpenForms.OfType<frmTractorModelView>().FirstOrDefault(f => f.Visible);
                // Waits for a later tick until the model form is visible.
                if (model == null) return;
                title = model.Text;
                model.Controls.Find("btnCancel", true).OfType<Button>().Single().PerformClick();
            };
            form.Show();
            answer.Start();
            // The timer reads the model form's title while it shows and cancels it; the title is
            // asserted once this click returns.
            form.Controls.Find("btnNew", true).OfType<Button>().Single().PerformClick();
            // Resources hands back tags, so the title is the tag for a new engine model.
            Assert.Equal("tEngineModelNew", title);
        }
    }
}
