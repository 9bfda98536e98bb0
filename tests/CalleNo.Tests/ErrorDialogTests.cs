/*
 * Shows three kinds of exception through clsException.ShowException inside a UiDriver run. For
 * each dialog it records one line with the message, whether the save and more buttons are visible,
 * and whether the details text holds the inner exception. The recorded lines must match the calls
 * in order.
 */
using System;
using System.Collections.Generic;
using Weldetec;
using Weldetec.Software.CalleNo.Exceptions;
using Xunit;

namespace CalleNo.Tests
{
    public class ErrorDialogTests
    {
        /// <summary>Expected errors show the message alone; unexpected ones add the save button and the details.</summary>
        [Fact]
        public void Error_dialog_shows_expected_errors_plainly_and_unexpected_ones_with_details()
        {
            var seen = new List<string>();
            // The inner flag checks for the full type-qualified text of the
            // InvalidOperationException, so only dialogs that print the wrapped or raw exception
            // in their details set it.
            var ui = new UiDriver { OnError = e => seen.Add(string.Join("|", e.ErrorBox.Text, "save=" + e.btn2.Visible,
                "more=" + e.btnMore.Visible, "inner=" + e.txtMore.Text.Contains("System.InvalidOperationException: boom"))) };
            ui.Run(() =>
            {
                clsException.ShowException(new ExpectedParamException("ValidateParameters : Invalid DossierID = 0"));
                clsException.ShowException(new UnexpectedException(new InvalidOperationException("boom")));
                // A plain framework exception keeps its own message and shows details but no save
                // button, unlike the wrapped UnexpectedException above, which replaces the message
                // with a fixed one.
                clsException.ShowException(new InvalidOperationException("boom"));
            });
            Assert.Equal(new[] {
                "ValidateParameters : Invalid DossierID = 0|save=False|more=False|inner=False",
                "Error CalleNo : Erreur inconnue |save=True|more=True|inner=True",
                "boom|save=False|more=True|inner=True" }, seen);
        }
    }
}
