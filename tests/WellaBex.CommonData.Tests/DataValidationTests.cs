using System;
using System.Linq;
using WellaBex.CommonData.DataValidation;
using Xunit;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// Name validation as the data forms run it: the field's validators from MetaDataProvider,
    /// applied by DataValidationService.
    /// </summary>
    public class DataValidationTests
    {
        private readonly DataValidationService service = new DataValidationService(new MetaDataProvider(new TestServiceMap()));

        private static ObjectValidationParameters For(ObjectValidationTypeInfo type, string fieldCode, bool isNew)
        {
            return new ObjectValidationParameters { ObjectType = type, FieldCode = fieldCode, AssumeObjectIsNew = isNew };
        }

        [Fact]
        public void RequiredName_BlankFails_OtherwiseTrimmedAsCorrection()
        {
            var validator = new RequiredNameValidator();
            var parameters = new ObjectValidationParameters();

            ValidationResult blank = validator.ValidateName("   ", parameters);
            Assert.False(blank.Success);
            Assert.Equal(ValidationErrorCode.RequiredValue, blank.ErrorCode);
            Assert.False(string.IsNullOrEmpty(blank.ErrorMessage));

            ValidationResult padded = validator.ValidateName(" Acme ", parameters);
            Assert.True(padded.Success);
            Assert.True(padded.CanBeAutoCorrected);
            Assert.Equal("Acme", padded.CorrectedValue);

            ValidationResult clean = validator.ValidateName("Acme", parameters);
            Assert.True(clean.Success);
            Assert.False(clean.CanBeAutoCorrected);
        }

        [Fact]
        public void RequiredName_AdvancedModeSkipsTheCheck()
        {
            ValidationResult result = new RequiredNameValidator().ValidateName(" ", new ObjectValidationParameters { IsAdvancedMode = true });

            Assert.True(result.Success);
            Assert.Equal(ValidationErrorCode.OperationDisabled, result.ErrorCode);
            Assert.Equal("", result.CorrectedValue);
        }

        [Theory]
        [InlineData("Report.12", true, false)]
        [InlineData("Report.12", false, true)]
        [InlineData("Report.0", true, true)]
        [InlineData("Report.", true, true)]
        [InlineData("Report.-5", true, true)]
        [InlineData("Version 1.2a", true, true)]
        [InlineData("", true, true)]
        public void NameSuffix_NewObjectMayNotEndWithDotNumber(string name, bool isNew, bool expectedSuccess)
        {
            ValidationResult result = new ObjectNameSuffixValidator().ValidateName(name, new ObjectValidationParameters { AssumeObjectIsNew = isNew });

            Assert.Equal(expectedSuccess, result.Success);
            if (!expectedSuccess)
            {
                Assert.Equal(ValidationErrorCode.InvalidCharacters, result.ErrorCode);
                Assert.Contains(".NNN", result.ErrorMessage);
            }
        }

        [Fact]
        public void AccountCoreName_IsRequiredAndSuffixChecked()
        {
            var blank = service.Validate("", For(ObjectTypeID.TypeInfoAccount, "CoreName", true)).ToList();
            Assert.Equal(ValidationErrorCode.RequiredValue, blank[0].ErrorCode);

            var numbered = service.Validate("Acme.2", For(ObjectTypeID.TypeInfoAccount, "CoreName", true)).ToList();
            Assert.True(numbered[0].Success);
            Assert.Equal(ValidationErrorCode.InvalidCharacters, numbered[1].ErrorCode);

            var padded = service.Validate(" Acme ", For(ObjectTypeID.TypeInfoAccount, "CoreName", true)).ToList();
            Assert.All(padded, r => Assert.True(r.Success));
            Assert.Equal("Acme", padded[0].CorrectedValue);
        }

        [Fact]
        public void AccountBranchName_MayBeEmptyButIsSuffixChecked()
        {
            Assert.All(service.Validate("", For(ObjectTypeID.TypeInfoAccount, "BranchName", true)), r => Assert.True(r.Success));

            var numbered = service.Validate("North.3", For(ObjectTypeID.TypeInfoAccount, "BranchName", true)).Single();
            Assert.Equal(ValidationErrorCode.InvalidCharacters, numbered.ErrorCode);
        }

        [Fact]
        public void ContactName_EditableFullNameRequired_FirstNameMayBeEmpty()
        {
            var editable = service.Validate(" ", For(ObjectTypeID.TypeInfoContact, "EditableFullName", true)).ToList();
            Assert.Equal(ValidationErrorCode.RequiredValue, editable[0].ErrorCode);

            var first = service.Validate("", For(ObjectTypeID.TypeInfoContact, "FirstName", true)).Single();
            Assert.True(first.Success);
        }

        [Fact]
        public void DocumentNumber_NotRequiredButSuffixChecked_ForQuotationsAndSales()
        {
            foreach (var type in new[] { ObjectTypeID.TypeInfoQuotation, ObjectTypeID.TypeInfoSale })
            {
                Assert.True(service.Validate("", For(type, "DocumentNumber", true)).Single().Success);
                Assert.False(service.Validate("Q.7", For(type, "DocumentNumber", true)).Single().Success);
                Assert.True(service.Validate("Q.7", For(type, "DocumentNumber", false)).Single().Success);
            }
        }

        [Fact]
        public void NoFieldCode_UsesTheFirstUniqueField()
        {
            // The account's unique field is Name, which has no validators of its own.
            Assert.Empty(service.GetNameValidators(For(ObjectTypeID.TypeInfoAccount, null, true)));
            Assert.True(service.Validate("Acme.2", For(ObjectTypeID.TypeInfoAccount, null, true)).Single().Success);
        }

        [Fact]
        public void UnknownObjectType_FallsBackToTheSuffixRule()
        {
            var unknown = new ObjectValidationTypeInfo { ObjectTypeId = Guid.NewGuid() };

            var validators = service.GetNameValidators(For(unknown, null, true)).ToList();
            Assert.IsType<ObjectNameSuffixValidator>(Assert.Single(validators));
            Assert.False(service.Validate("Item.4", For(unknown, null, true)).Single().Success);
        }

        [Fact]
        public void ObjectWithoutValidators_IsCheckedByItsName()
        {
            var unknown = new ObjectValidationTypeInfo { ObjectTypeId = Guid.NewGuid() };
            var user = new CUser { UserName = "bob.5" };

            var results = service.Validate(user, new ObjectValidationParameters(user) { ObjectType = unknown }).ToList();
            Assert.Equal(ValidationErrorCode.InvalidCharacters, Assert.Single(results).ErrorCode);

            var plain = service.Validate(new object(), For(unknown, null, true)).Single();
            Assert.True(plain.Success);
        }

        [Fact]
        public void Parameters_NewObjectIsOneWithoutId_AndFieldClonesAreSeparate()
        {
            var saved = new CUser { Id = Guid.NewGuid() };
            var fresh = new CUser();

            Assert.False(new ObjectValidationParameters(saved).AssumeObjectIsNew);
            Assert.Equal(saved.Id, new ObjectValidationParameters(saved).ExistingId);
            Assert.True(new ObjectValidationParameters(fresh).AssumeObjectIsNew);
            Assert.Throws<ArgumentNullException>(() => new ObjectValidationParameters(null));

            var original = new ObjectValidationParameters { FieldCode = "Name" };
            var clone = original.CloneForField("CoreName");
            Assert.Equal("Name", original.FieldCode);
            ValidationResult failure = clone.CreateFailure(ValidationErrorCode.TooLong, "too long");
            Assert.False(failure.Success);
            Assert.Equal("CoreName", failure.FieldCode);
            Assert.Equal("too long", failure.ErrorMessage);
        }
    }
}
