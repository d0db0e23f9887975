using System;
using System.Windows.Forms;

namespace DynaTest.Views
{
    /// <summary>
    /// Checks a dialog's fields only when the dialog asks. Mono ignores AutoValidate and checks a
    /// field that causes validation as the focus leaves it, holding the focus there while it is
    /// wrong (Cancel included), so the dialogs turn CausesValidation off on their fields and these
    /// turn it on for one field while its check runs. Mono's ValidateChildren also stops at the
    /// first wrong field, where Windows checks them all and shows every icon.
    /// </summary>
    internal static class FieldValidation
    {
        /// <summary>
        /// Runs the dialog's own ValidateChildren (its base one) with only this field causing validation.
        /// </summary>
        public static bool ValidateField(Control field, Func<ValidationConstraints, bool> validateChildren, ValidationConstraints validationConstraints)
        {
            field.CausesValidation = true;
            bool isValid = validateChildren(validationConstraints);
            field.CausesValidation = false;
            return isValid;
        }

        /// <summary>
        /// Checks each field in turn; true when all are right.
        /// </summary>
        public static bool ValidateEach(Control[] fields, Func<ValidationConstraints, bool> validateChildren, ValidationConstraints validationConstraints)
        {
            bool isValid = true;
            foreach (Control field in fields)
            {
                isValid &= ValidateField(field, validateChildren, validationConstraints);
            }

            return isValid;
        }
    }
}
