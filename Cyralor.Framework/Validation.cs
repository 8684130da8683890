using System;
using System.Collections;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;

namespace Cyralor.Framework
{
    public class Validation
    {
        /// <summary>
        /// Checks that object has value.
        /// </summary>
        public static void ObjectNullCheck(
            object inputObject,
            string errorMessage,
            ArrayList errorCollection)
        {
            if (inputObject == null || inputObject.ToString().Length == 0)
            {
                errorCollection.Add(errorMessage);
            }
        }

        /// <summary>
        /// Checks that object is of required type.
        /// </summary>
        public static void ObjectTypeCheck(
            object inputObject,
            string objectType,
            string errorMessage,
            ArrayList errorCollection)
        {
            // Can't type check a variable that has no value
            // If there is a requirement for the value other
            // than can't be null
            if (inputObject != null && inputObject.ToString().Length > 0)
            {
                try
                {
                    switch (objectType.ToLower())
                    {
                        case "boolean":
                            Convert.ToBoolean(inputObject);
                            break;
                        case "byte":
                            Convert.ToByte(inputObject);
                            break;
                        case "double":
                            Convert.ToDouble(inputObject);
                            break;
                        case "int16":
                            Convert.ToInt16(inputObject);
                            break;
                        case "int32":
                            Convert.ToInt32(inputObject);
                            break;
                        case "int64":
                            Convert.ToInt64(inputObject);
                            break;
                        case "decimal":
                            Convert.ToDecimal(inputObject);
                            break;
                        case "single":
                            Convert.ToSingle(inputObject);
                            break;
                        case "datetime":
                            Convert.ToDateTime(inputObject);
                            break;
                    }
                }
                catch
                {
                    errorCollection.Add(errorMessage);
                }
            }
        }

        public static void ObjectBooleanTypeCheck(
            object inputObject,
            string booleanTrueValue,
            string booleanFalseValue,
            string errorMessage,
            ArrayList errorCollection)
        {
            if (inputObject != null && inputObject.ToString().Length > 0)
            {
                if (inputObject.ToString() != booleanTrueValue &&
                    inputObject.ToString() != booleanFalseValue)
                {
                    if (inputObject.ToString().ToUpper() != "TRUE" &&
                        inputObject.ToString().ToUpper() != "FALSE")
                    {
                        errorCollection.Add(errorMessage);
                    }
                }
            }
        }

        #region Validation for Date
        /// <summary>
        /// Validates Date.
        /// </summary>
        public static bool IsDate(string sdate)  
        {
            bool boolSuccess = true;

            try
            {
                DateTime date = DateTime.Parse(sdate);
            }
            catch
            {
                boolSuccess = false;
            }
            return boolSuccess;  
        }

        /// <summary>
        /// We were having problems coverting the date from the Cyralor format 
        /// assuming dd-MMM-yyy into something the .net datatype could
        /// understand, we fell back to MS Access style date formats: dd-MMM-yy or dd-mm-yyyy
        /// We now check the current date format being used in the system, to determine
        /// what the valid date format is.
        /// </summary>
        public static bool IsDate(string sdate, string DateFormat)
        {
            string ShortDateFormat = DateFormat.Replace("dd", "d").Replace("MM", "M");
            string ShortDateFormatWithShortDateYear = ShortDateFormat.Replace("yyyy", "yy");

            string DateFormatWithShortDateYear = DateFormat.Replace("yyyy", "yy");

            try
            {
                DateTime date = DateTime.ParseExact(sdate, DateFormat, null);
                return true;
            }
            catch
            {
            }
            try
            {
                DateTime date = DateTime.ParseExact(sdate, ShortDateFormat, null);
                return true;
            }
            catch
            {
            }
            try
            {
                DateTime date = DateTime.ParseExact(sdate, ShortDateFormatWithShortDateYear, null);
                return true;
            }
            catch
            {
            }
            try
            {
                DateTime date = DateTime.ParseExact(sdate, DateFormatWithShortDateYear, null);
                return true;
            }
            catch
            {
            }
            return false;
        }
        #endregion

        #region Validation for Numeric
        /// <summary>
        /// Validates Datatype is Numeric.
        /// </summary>
        public static bool IsNumeric(string pDataType)
        {
            try
            {
                Double.Parse(pDataType);
                return true;
            }
            catch
            {
                return false;
            }
        }

        public static bool IsNumericType(string pDataType)
        {
            bool IsNumber = false;
            if (pDataType.IndexOf("Int", 0) != -1 || pDataType == "System.Decimal" || pDataType == "System.Double" ||
                pDataType == "System.Single")
            {
                IsNumber = true;
            }
            return IsNumber;
        }
        #endregion

        /// <summary>
        /// This method is used to find the respective validator control from the supplied page,
        /// for the supplied control.
        /// </summary>
        /// <param name="myPage">Page to be searched for a certain control.</param>
        /// <param name="myControl">Control to be searced for its respective validator from 
        /// the collection of validators on the supplied page.</param>
        public static void InvalidateControl(Page myPage, Control myControl)
        {
            BaseValidator bv = FindValidator(myPage, myControl);
            if (bv != null)
            {
                bv.IsValid = false;
                bv.Enabled = true;
            }
        }

        public static void InvalidateControl(Page myPage, Control myControl, string ReplacementMessage)
        {
            BaseValidator bv = FindValidator(myPage, myControl);
            if (bv != null)
            {
                bv.IsValid = false;
                bv.Enabled = true;
                bv.ErrorMessage = ReplacementMessage;
            }
        }

        private static BaseValidator FindValidator(Page myPage, Control myControl)
        {
            BaseValidator bv = null;

            //Iterate over the collection of validators on the page
            foreach (IValidator iv in myPage.Validators)
            {
                if (iv is BaseValidator)
                {
                    //Create an instance of the control to be checked against the supplied control
                    bv = (BaseValidator)iv;

                    //Check if the validator is validating the same control as supplied
                    //if so break the loop
                    if (bv.ControlToValidate == myControl.ID)
                    {
                        break;
                    }
                    bv = null;
                }
            }
            return bv;
        }

        /// <summary>
        /// Method adds all collected error messages to the label provided.
        /// </summary>
        /// <param name="ErrorCollection">ArrayList containing the error messages.</param>
        /// <param name="lblSystemError">Label that error messages to be written to.</param>
        public static void DisplayErrors(ArrayList ErrorCollection, ref Label lblSystemError)
        {
            if (ErrorCollection.Count > 0)
            {
                foreach (string ErrorMessage in ErrorCollection)
                {
                    lblSystemError.Text += ErrorMessage + "<br>";
                }
            }
        }

        /// <summary>
        /// Use RegEx to validate the provided input string.
        /// </summary>
        /// <param name="InputString">String to be validated.</param>
        /// <param name="RegexPattern">Pattern the string is to be validated against.</param>
        /// <returns>Returns a boolean indicating if the string is valid or not.</returns>
        public static bool RegexValidation(string InputString, string RegexPattern)
        {
            bool boolValid = false;
            MatchCollection Matches;
            Regex RegularExpression = new Regex(RegexPattern);

            Matches = RegularExpression.Matches(InputString.Trim());
            if (Matches.Count == 1)
            {
                boolValid = true;
            }
            return boolValid;
        }

        /// <summary>
        /// Checks that the value lies within the bounds, compared as numbers when the value and
        /// the bound are numbers, as dates when they are dates, else as text.
        /// </summary>
        /// <param name="InputValue">Value to be validated.</param>
        /// <param name="LowerValue">Lowest valid value, empty when there is none.</param>
        /// <param name="UpperValue">Highest valid value, empty when there is none.</param>
        /// <returns>Returns a boolean indicating if the value is within the range or not.</returns>
        public static bool RangeValidation(object InputValue, string LowerValue, string UpperValue)
        {
            string InputString = InputValue.ToString();
            string[] Bounds = { LowerValue, UpperValue };
            for (int i = 0; i < Bounds.Length; i++)
            {
                if (Bounds[i].Length == 0)
                {
                    continue;
                }
                int Comparison;
                double InputNumber, BoundNumber;
                DateTime InputDate, BoundDate;
                if (Double.TryParse(InputString, out InputNumber) && Double.TryParse(Bounds[i], out BoundNumber))
                {
                    Comparison = InputNumber.CompareTo(BoundNumber);
                }
                else if (DateTime.TryParse(InputString, out InputDate) && DateTime.TryParse(Bounds[i], out BoundDate))
                {
                    Comparison = InputDate.CompareTo(BoundDate);
                }
                else
                {
                    Comparison = String.Compare(InputString, Bounds[i]);
                }
                // The lower bound (i == 0) fails below it, the upper bound above it.
                if ((i == 0 && Comparison < 0) || (i == 1 && Comparison > 0))
                {
                    return false;
                }
            }
            return true;
        }
    }
}
