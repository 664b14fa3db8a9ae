using System;
using System.Collections.Generic;
using WellaBex.Integration.Outlook.ComImport;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using Xunit;

namespace WellaBex.Integration.Outlook.Tests
{
    /// <summary>
    /// The sync's mapping of the program's contact record to an Outlook contact (Export) and back (Import).
    /// </summary>
    public class ContactMappingTests
    {
        static OutlookContactInfoProcessor Record(Guid id)
        {
            return new OutlookContactInfoProcessor(new OutlookContactInfo
            {
                Id = id,
                FirstName = "Grace",
                LastName = "Hopper",
                FullName = "Grace Hopper",
                JobTitle = "Rear Admiral",
                CompanyName = "Navy",
                BusinessTelephoneNumber = "555-0100",
                HomeAddressCity = "Arlington",
                Email1Address = "grace@example.com",
            });
        }

        static ExportResult Export(OutlookContactInfoProcessor record, ISendMailStrategy strategy, object item, bool isNew)
        {
            return OutlookItemBaseProcessor.Export<OutlookContactInfo, OutlookContactInfoProcessor, _ContactItem>(record, null, strategy, item, null, new SendEmailSettings(), isNew, ItemValidateResult.MustSkip);
        }

        static bool Import(OutlookContactInfoProcessor record, ISendMailStrategy strategy, object item, bool allowNew)
        {
            return OutlookItemBaseProcessor.Import<OutlookContactInfoProcessor, _ContactItem>(record, strategy, item, null, new List<Guid>(), allowNew, ItemValidateResult.CanImportAll);
        }

        static void MarkWithId(object item, Guid id)
        {
            bool addToFolder = true;
            ComHelper.AddUserProperty(ComHelper.GetProperty(item, "UserProperties"), OutlookWorker.CLARITY_OUTLOOK_PROPID, id.ToString("n"), ref addToFolder);
        }

        [Fact]
        public void ContactGoesToOutlookAndComesBackTheSame()
        {
            using (new OutlookStoreFixture())
            using (var strategy = OutlookWorker.CreateMailStrategy())
            {
                var id = Guid.NewGuid();
                object item = ComHelper.RunMethod(OutlookWorker.GetOutlookApp(), "CreateItem", 2);
                MarkWithId(item, id);

                Assert.Equal(ExportResult.ChangedAndSaved, Export(Record(id), strategy, item, true));

                var outlookContact = (_ContactItem)item;
                Assert.Equal("Grace Hopper", outlookContact.FullName);
                Assert.Equal("555-0100", outlookContact.BusinessTelephoneNumber);
                var back = new OutlookContactInfoProcessor();
                Assert.True(Import(back, strategy, item, false));
                Assert.Equal(id, back.Id);
                Assert.False(back.IsNew);
                Assert.Equal("Grace", back.FirstName);
                Assert.Equal("Hopper", back.LastName);
                Assert.Equal("Rear Admiral", back.JobTitle);
                Assert.Equal("Navy", back.CompanyName);
                Assert.Equal("Arlington", back.HomeAddressCity);
                Assert.Equal("grace@example.com", back.Email1Address);
                Assert.Equal(outlookContact.EntryID, back.EntryID);
            }
        }

        [Fact]
        public void UnchangedContactIsNotSavedAgain()
        {
            using (new OutlookStoreFixture())
            using (var strategy = OutlookWorker.CreateMailStrategy())
            {
                var id = Guid.NewGuid();
                object item = ComHelper.RunMethod(OutlookWorker.GetOutlookApp(), "CreateItem", 2);
                MarkWithId(item, id);
                Export(Record(id), strategy, item, true);

                Assert.Equal(ExportResult.NoChange, Export(Record(id), strategy, item, false));

                var changed = Record(id);
                changed.JobTitle = "Commodore";
                Assert.Equal(ExportResult.ChangedAndSaved, Export(changed, strategy, item, false));
                Assert.Equal("Commodore", ((_ContactItem)item).JobTitle);
            }
        }

        [Fact]
        public void PrivateOutlookContactIsLeftAlone()
        {
            using (new OutlookStoreFixture())
            using (var strategy = OutlookWorker.CreateMailStrategy())
            {
                object item = ComHelper.RunMethod(OutlookWorker.GetOutlookApp(), "CreateItem", 2);
                var outlookContact = (_ContactItem)item;
                outlookContact.FullName = "Private Person";
                outlookContact.Sensitivity = 2; // olPrivate

                Assert.Equal(ExportResult.NoChange, Export(Record(Guid.NewGuid()), strategy, item, false));
                Assert.Equal("Private Person", outlookContact.FullName);
            }
        }

        [Fact]
        public void OutlookContactWithoutIdIsTakenOnlyAsNewItem()
        {
            using (new OutlookStoreFixture())
            using (var strategy = OutlookWorker.CreateMailStrategy())
            {
                object item = ComHelper.RunMethod(OutlookWorker.GetOutlookApp(), "CreateItem", 2);
                ((_ContactItem)item).FullName = "Alan Turing";
                ComHelper.RunMethod(item, "Save");

                Assert.False(Import(new OutlookContactInfoProcessor(), strategy, item, false));

                var taken = new OutlookContactInfoProcessor();
                Assert.True(Import(taken, strategy, item, true));
                Assert.True(taken.IsNew);
                Assert.Equal("Alan Turing", taken.FullName);
                var again = new OutlookContactInfoProcessor();
                Assert.True(Import(again, strategy, item, false));
                Assert.Equal(taken.Id, again.Id);
            }
        }
    }
}
