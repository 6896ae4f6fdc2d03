using System;
using System.Xml.XPath;

namespace OAuthClient
{
   class YearFunction : ArgumentCheckedFunction {

     public YearFunction() : base("YEAR", 12, 1, 1) { }

     /// <summary>
     /// Returns the year part of a date.
     /// <code>
     /// Syntax:
     ///   YEAR(TIMESTAMP,TIME, OR DATE)
     /// </code>
     /// </summary>
     ///
     /// <param name="args">Function arguments</param>
     /// <returns>The year of the date.</returns>
     ///
     public override object Evaluate(object[] args) {
         ValidateArguments(args);
         // A null argument becomes a default DateTimeValue instead of an error.
         DateTimeValue aValue = Converter.ToCellValue(args[0], new DateTimeValue());
         return aValue.M();
     }
  }
}
