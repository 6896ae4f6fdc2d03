using System;
using System.Xml.XPath;

namespace OAuthClient
{
   class WeekFunction : ArgumentCheckedFunction {

     public WeekFunction() : base("WEEK", 12, 1, 1) {}

     /// <summary>
     /// Returns the week number from a date.
     /// <code>
     /// Syntax:
     ///   WEEK (timestamp)
     /// </code>
     /// </summary>
     ///
     /// <param name="args">Function arguments</param>
     /// <returns>The week number of the date.</returns>
     ///
     public override object Evaluate(object[] args) {
         ValidateArguments(args);
         // A null argument becomes a default DateTimeValue instead of an error.
         DateTimeValue aValue = Converter.ToCellValue(args[0], new DateTimeValue());
         return aValue.I();
     }
  }
}
