/*
 * Each test builds a fresh Access dossier, optionally changed by extra SQL statements, and
 * validates one area through a new engine. It then compares the resulting rows, written as
 * key|field|value|suggestion, with the faults the seeded data should produce. The Check helper
 * copies every suggestion into the value, overrides the chosen cells and runs IsValidDataTable. It
 * returns "ok" or the refusal message, so each case shows which edit Next would refuse.
 */
using System;
using System.Data;
using System.Linq;
using Weldetec.Software.CalleNo;
using Weldetec.Software.CalleNo.Exceptions;
using Xunit;

namespace CalleNo.Tests
{
    /// <summary>The validation rules of each area, through ValidationDossierItem.ExecuteValidation as the grid pages call it.</summary>
    public class RuleTests
    {
        /// <summary>
        /// The dossier always has id 1. The SQL statements are passed to Dossiers.Make together
        /// with the dossier path. The item is registered with the engine before ExecuteValidation,
        /// and it is returned so the tests can read its ValidationData tables.
        /// </summary>
        static ValidationDossierItem Validate(int acctType, enumLanguage language = enumLanguage.French, params string[] sql)
        {
            string dir = Dossiers.NewFolder();
            Dossiers.Make(dir + "001soc.mdb", sql);
            var engine = new ValidationEngine();
            var item = Dossiers.Access(dir, 1, language);
            engine.AddParamDossierItem(item);
            item.ExecuteValidation(engine, acctType);
            return item;
        }

        [Fact]
        public void Customers_and_suppliers_missing_zip_city_or_country_unknown_country_and_IBAN_without_BIC()
        {
            var item = Validate(Validation.AcctType.Cust, enumLanguage.French,
                "INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C6', 'Weg 1', '3000', 'Leuven', 'BEL')",
                "INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C7', '', '3000', 'Leuven', NULL)");
            // C6's three-letter 'BEL' and C7's NULL country both give a CountryID row with
            // suggestion BE, next to C4 from the base dossier. C7's empty Address gives no row at
            // all.
            Assert.Equal(new[] { "C2|ZipCodeID||1000", "C2|City||Unknown", "C3|BIC1||Unknown", "C7|CountryID||BE",
                "C4|CountryID||BE", "C6|CountryID||BE" }, Dossiers.Rows(item, "Customers"));
            // The same item is validated again with a second engine for the supplier area, and its
            // Suppliers table holds only S1's missing zip code.
            item.ExecuteValidation(new ValidationEngine(), Validation.AcctType.Supp);
            Assert.Equal(new[] { "S1|ZipCodeID||1000" }, Dossiers.Rows(item, "Suppliers"));
        }

        [Fact]
        public void Shared_customer_supplier_ids_are_split_with_a_new_supplier_id_or_merged()
        {
            var item = Validate(Validation.AcctType.CustSuppMerge);
            // The shared id 100 keeps CustID 100, and a new supplier id 1001 is suggested for it.
            Assert.Equal(new[] { "100|CustID|100|100", "100|SuppID|100|1001" }, Dossiers.Rows(item, "SplitCustSupp"));
            item.ExecuteValidation(new ValidationEngine(), Validation.AcctType.Merged);
            // In the merged area both fields of id 100 are suggested as 100, so customer and
            // supplier keep one id.
            Assert.Equal(new[] { "100|CustID|100|100", "100|SuppID|100|100" }, Dossiers.Rows(item, "MergeCustSupp"));
        }

        [Fact]
        public void General_accounts_waiting_accounts_wording_in_the_dossier_language_and_numeric_ids()
        {
            // In the French dossier 755000 is the account without wording, and the non-numeric id
            // 70A1 is given the numeric suggestion 701.
            var french = Validate(Validation.AcctType.Gen);
            Assert.Equal(new[] { "_WAITINGCUST|Waiting Account Customer||499000", "_WAITINGSUPP|Waiting Account Supplier||499000",
                "755000|DefaultWording||Unknown", "70A1|GeneralID|70A1|701" }, Dossiers.Rows(french, "GeneralAcct"));
            // With English as the dossier language, blanking WordingUS for 400000 makes 400000 the
            // account without wording, and 755000 drops out. The wording checked is therefore the
            // column for the dossier's language.
            var english = Validate(Validation.AcctType.Gen, enumLanguage.English, "UPDATE D_AcctGeneral SET WordingUS = NULL WHERE GeneralID = '400000'");
            Assert.Equal(new[] { "_WAITINGCUST|Waiting Account Customer||499000", "_WAITINGSUPP|Waiting Account Supplier||499000",
                "400000|DefaultWording||Unknown", "70A1|GeneralID|70A1|701" }, Dossiers.Rows(english, "GeneralAcct"));
        }

        [Fact]
        public void VAT_codes_duplicates_get_new_keys_and_codes_without_accounts_get_one()
        {
            // In these rows a duplicate code's suggested NewKey is its display key without colons,
            // so 21:1:0 gives 2110 and 21:2:0 gives 2120. Codes lacking an account get 411000.
            var item = Validate(Validation.AcctType.Vat);
            Assert.Equal(new[] { "21:1:0|NewKey||2110", "21:2:0|NewKey||2120", "EX:1:0|VATAcctID||411000",
                "ZR:2:0|VATDAcctID||411000", "ZR:2:0|VATCAcctID||411000" }, Dossiers.Rows(item, "VATCodes"));
        }

        [Fact]
        public void Journals_duplicates_splits_bank_journals_without_IBAN_and_year_digits()
        {
            var item = Validate(Validation.AcctType.Journ, enumLanguage.French,
                "INSERT INTO A_01_Journal VALUES ('OD', 5, 0, '', '', '', 'OD-1')",
                "INSERT INTO A_01_Journal VALUES ('OD', 5, 1, '', '', '', 'OD-2')",
                "INSERT INTO A_01_Journal VALUES ('BQ2', 4, 0, 'CODA', '', 'BE71096123456769', 'BQ2-0001')");
            // The two inserted OD journals with years 0 and 1 get NewKey suggestions OD50 and
            // OD51. VEN:1:2 gets a SplitJrnl row. BQ1 is offered an IBAN, and the inserted BQ2,
            // which has an IBAN, is offered a BankNum. The list holds the OD Year numbers rows
            // twice, in this order, and ends with the two advanced-journal rows.
            Assert.Equal(new[] { "OD:5:0|NewKey||OD50", "OD:5:1|NewKey||OD51",
                "VEN:1:1|NewKey||VEN11", "VEN:1:2|SplitJrnl||VEN12",
                "BQ1:4:0|IBAN||BE68539007547034", "BQ2:4:0|BankNum||001-1234567-89",
                "ACH:2:1|Year numbers in Doc||0", "BQ1:4:0|Year numbers in Doc||2", "BQ2:4:0|Year numbers in Doc||2",
                "OD:5:0|Year numbers in Doc||0", "OD:5:1|Year numbers in Doc||0", "OD:5:0|Year numbers in Doc||0", "OD:5:1|Year numbers in Doc||0",
                "VEN:1:0|Year numbers in Doc||7",
                "_SALESADVANCED|Advanced Sales Journal||ADVS", "_PURCHASEADVANCED|Advanced Purchase Journal||ADVP" }, Dossiers.Rows(item, "Journals"));
        }

        [Fact]
        public void Default_parameters_come_from_the_dossier_or_fall_back_to_the_first_general_account()
        {
            var item = Validate(Validation.AcctType.DEF);
            var suggested = new[] { "400000", "400000", "655000", "400000", "400000", "400000", "400000", "400000", "400000",
                "400000", "400000", "400000", "655000" };
            // Suggestions are compared in table order. The two 655000 entries come from the
            // dossier, and each other entry falls back to 400000, the first general account.
            Assert.Equal(suggested, item.ValidationData.DsData.Tables["DefaultParam"].Rows.Cast<DataRow>().Select(r => (string)r["Suggestion"]));
            // no Type 0 general account: nothing to fall back on
            var none = Validate(Validation.AcctType.DEF, enumLanguage.French, "UPDATE D_AcctGeneral SET Type = 1 WHERE Type = 0");
            // Without a fallback account every 400000 entry becomes an empty suggestion, while the
            // two 655000 entries stay.
            Assert.Equal(suggested.Select(a => a == "400000" ? "" : a), none.ValidationData.DsData.Tables["DefaultParam"].Rows.Cast<DataRow>().Select(r => (string)r["Suggestion"]));
        }

        /// <summary>The check the wizard's Next runs on a page's table (ValidationData.IsValidDataTable).</summary>
        static string Check(ValidationDossierItem item, string table, string field, string value, string key = null)
        {
            // Every Suggestion is copied into Value first, so only the rows overridden next can
            // make the check fail.
            foreach (DataRow r in item.ValidationData.DsData.Tables[table].Rows)
                r["Value"] = r["Suggestion"];
            // The filter always matches Field and adds KeyId1 only when a key is given. With no
            // key, every row of that field gets the same value, which is how the repeated-id cases
            // are built.
            foreach (DataRow r in item.ValidationData.DsData.Tables[table].Select("Field = '" + field + "'" + (key == null ? "" : " AND KeyId1 = '" + key + "'")))
                r["Value"] = value;
            // Only ExpectedValidationException becomes a returned message; any other exception
            // escapes and fails the test.
            try { item.ValidationData.IsValidDataTable(table); return "ok"; }
            catch (ExpectedValidationException e) { return e.Message; }
        }

        [Fact]
        public void Next_refuses_empty_values_unknown_waiting_accounts_and_used_or_repeated_new_ids()
        {
            var gen = Validate(Validation.AcctType.Gen);
            // 701 is accepted as the replacement for 70A1 because no general account uses it yet.
            Assert.Equal("ok", Check(gen, "GeneralAcct", "GeneralID", "701"));
            Assert.Equal("All fields must be filled", Check(gen, "GeneralAcct", "DefaultWording", ""));
            Assert.Equal("Waiting Account not correct", Check(gen, "GeneralAcct", "Waiting Account Supplier", "999999"));
            // 400000 is refused because that general account already exists in the dossier.
            Assert.Equal("The Id is not correct :400000 . A General account with this ID already exists", Check(gen, "GeneralAcct", "GeneralID", "400000"));
            // The inserted 70B1 is a second non-numeric id, so setting every GeneralID row to 701
            // gives two accounts the same new id.
            var twice = Validate(Validation.AcctType.Gen, enumLanguage.French, "INSERT INTO D_AcctGeneral VALUES ('70B1', 0, 'Ventes 2', '', '', '')");
            Assert.Equal("The Id is not correct :701 . A General account with this ID is used more than once", Check(twice, "GeneralAcct", "GeneralID", "701"));

            var split = Validate(Validation.AcctType.CustSuppMerge, enumLanguage.French,
                "INSERT INTO D_AcctCustomer (CustID) VALUES ('200')", "INSERT INTO D_AcctSupplier (SuppID) VALUES ('200')");
            // The dossier now shares ids 100 and 200. Giving only key 100 the supplier id 9001
            // leaves 200 with its own suggestion, so no id repeats.
            Assert.Equal("ok", Check(split, "SplitCustSupp", "SuppID", "9001", "100"));
            // C5 and S1 are refused because they already exist as a customer and as a supplier.
            Assert.Equal("The Id is not correct :C5 . A Customer with this ID already exists", Check(split, "SplitCustSupp", "SuppID", "C5", "100"));
            Assert.Equal("The Id is not correct :S1 . A Supplier with this ID already exists", Check(split, "SplitCustSupp", "SuppID", "S1", "100"));
            // Without a key both shared ids get 9001, and the check reports it as used more than
            // once.
            Assert.Equal("The Id is not correct :9001 . A account with this ID is used more than once", Check(split, "SplitCustSupp", "SuppID", "9001"));

            var vat = Validate(Validation.AcctType.Vat);
            Assert.Equal("ok", Check(vat, "VATCodes", "VATAcctID", "411000"));
            // Setting both duplicate VAT rows' NewKey to 21 makes one new key appear twice.
            Assert.Equal("The Id is not correct :21 . A account with this ID is used more than once", Check(vat, "VATCodes", "NewKey", "21"));
        }
    }
}
