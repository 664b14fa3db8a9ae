using System;
using WellaBex.BusinessLayer.Services;
using WellaBex.CommonData;
using Xunit;

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// Country info resolved by name, as an address's country is, against the country list.
    /// </summary>
    public class AddressInfoServicesTests
    {
        [Fact]
        public void CountryWithANameNotInTheList_KeepsItsCode()
        {
            var countries = new FakeNamedObjectFactory();
            countries.Items.Add(new CNamedObject { Id = Guid.NewGuid(), ObjectTypeId = (Guid)ObjectTypeID.CountryID, Name = "Germany", Code = "DE" });
            var services = new AddressInfoServices(new FakeDbOptions(), new FakeSessionCache(), countries);

            Assert.Equal("DE", services.ResolveCountry(new CCountryInfo { Name = "Deutschland", Code = "DE" }).Code);
            Assert.Equal("DE", services.ResolveCountry(new CCountryInfo { Name = "germany" }).Code);
        }
    }
}
