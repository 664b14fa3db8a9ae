/*
 * Checks that a quotation or sale document number is not already used by another document. Blank
 * numbers, and numbers equal to the current generated default, are accepted without a query.
 * Otherwise every row with that number is read, and any row with a different id fails the check.
 * Other object types and field names throw NotImplementedException.
 */
using GCF;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;
using WellaBex.DataLayer;
using WellaBex.Tools;
using System;
using System.Collections.Generic;
using WellaBex.BusinessLayer;
using System.Data;

namespace WellaBex.Windows.Desktop.ObjectFactories.Validators
{
    [DefaultService(typeof(IDuplicateValidator<CDocument>))]
    public class DocumentValidator : IDuplicateValidator<CDocument>
    {
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CDocument value, ObjectValidationParameters validationParameters)
        {
            // Blank or whitespace values pass before the field name is looked at, so even an
            // unsupported field name returns true here instead of throwing.
            if (string.IsNullOrWhiteSpace(fieldValue))
            {
                return true;
            }

            switch (fieldName)
            {
                case FieldNames.DocumentKey.DocumentNumber:
                    {
                        // The object type, not the field name, picks the table: quotations are
                        // checked in TQuotations and sales in TOrders.
                        if (validationParameters.ObjectType.ObjectTypeId == ObjectTypeID.QuotationID)
                        {
                            string defaultGeneratedNumber = UserFieldsHelper.GetUserDefinedValueWithDefault(UserDefinedFieldId.Quotes_Number);
                            if (defaultGeneratedNumber == fieldValue)
                            {
                                // we assume that if generated field value was used that no other
                                // quote already has that doc number
                                return true;

                            }

                            // Only the ids are selected, and every matching row is read, not
                            // just the first.
                            using (var preader = TQuotations.SelectOne(fieldValue, null, Guid.Empty, new FillRecordParameters { Mode = GetRecordsMode.ExistsOnly, TopOneOnly = false }))
                            {
                                int dataordinal = preader.Reader.GetOrdinal(FieldNames.Quotations.QuotationId);
                                while (preader.Reader.Read())
                                {
                                    // The document's own id is allowed, so re-saving an existing
                                    // quotation keeps its number. Example: when quote X is saved
                                    // with number N and N is held by X and Y, the Y row returns
                                    // false; when only X holds N, the loop ends and true follows.
                                    if (preader.Reader.GetGuid(dataordinal) != value.Id)
                                    {
                                        return false;
                                    }
                                }
                            }
                            return true;
                        }
                        else if (validationParameters.ObjectType.ObjectTypeId == ObjectTypeID.SaleID)
                        {
                            // Applies the same shortcut as for quotations, but compares against
                            // the sale number field.
                            string defaultGeneratedNumber = UserFieldsHelper.GetUserDefinedValueWithDefault(UserDefinedFieldId.Sale);
                            if (defaultGeneratedNumber == fieldValue)
                            {
                                // we assume that if generated field value was used that no other
                                // sale already has that doc number
                                return true;

                            }

                            // Orders are looked up with the default parameters, not the
                            // ids-only mode used for quotations above.
                            using (var ordersReader = TOrders.SelectOne(fieldValue, null, Guid.Empty))
                            {
                                int dataordinal = ordersReader.Reader.GetOrdinal(FieldNames.Orders.OrderId);
                                while (ordersReader.Reader.Read())
                                {
                                    // Uses the same own-id rule as for quotations: only a row with
                                    // another order id means the number is taken.
                                    if (ordersReader.Reader.GetGuid(dataordinal) != value.Id)
                                    {
                                        return false;
                                    }
                                }
                            }
                            return true;
                        }
                        else
                        {
                            // Only quotations and sales are handled; any other object type throws.
                            throw new NotImplementedException();
                        }
                    }
                default:
                    throw new NotImplementedException();

            }
        }
        /// <summary>
        /// Lists only the document number field, regardless of typeInfo.
        /// </summary>
        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            yield return FieldNames.DocumentKey.DocumentNumber;
        }
    }
}
