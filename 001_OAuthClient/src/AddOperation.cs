/*
 * Builds an add or update request from a parsed SQL insert and dispatches it. Initialize loads
 * Record and the request fields. The ObjectType then selects the operation name, and a
 * QueryBuilder translates the query into Record using the table's metadata and the connection's
 * country code. Rows is cleared before the resolved operation, Record and this object are handed
 * to the context, and AddRecord appends to Rows. For line items the rows are then filtered on
 * LineKey, and ProcessCountQueries runs last.
 */
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	internal class AddOperation : OperationBase, IOperation, IOperationContext
	{
		public void Execute(IRequestContext context)
		{
			// Must run first: it sets Record, EntityName, ObjectType, LineKey and Connection,
			// which every later step reads.
			Initialize(context);

			// Stays empty unless ObjectType matches one of the three exact, case-sensitive values
			// below; if it stays empty, the 500 error is raised.
			string operationName = "";

			bool missingCompanyId = StringHelper.IsNullOrEmpty(Record.GetValue("companyid"));
			if (missingCompanyId)
			{
				throw SettingsLookup.CreateService("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}

			SqlParser parser = (SqlParser) context.nf("query");
			string tableName = parser.GetStatement().GetTableName();

			if (ObjectType.Equals("IPPTransaction") || ObjectType.Equals("IPPEntity"))
			{
				operationName = "qbippAddObject";

				QueryBuilder queryBuilder = new QueryBuilder();
				queryBuilder.SetMetadata(OperationBase.GetTableDefinition(context, tableName));
				queryBuilder.SetCountryCode(Connection.GetConnectionProperty(OAuthConnectionBuilder.CountryCodeKey));
				queryBuilder.Translate(parser, Record, context);

				string includeColumns = this.BuildIncludeColumns(context, this, "*", tableName);
				Record.SetValue("includecolumns", includeColumns);
			}
			else if (ObjectType.Equals("IPPLineItem"))
			{
				QueryBuilder queryBuilder = new QueryBuilder();
				queryBuilder.SetMetadata(OperationBase.GetTableDefinition(context, tableName));
				queryBuilder.SetCountryCode(Connection.GetConnectionProperty(OAuthConnectionBuilder.CountryCodeKey));
				queryBuilder.Translate(parser, Record, context);

				string includeColumns = this.BuildIncludeColumns(context, this, "*", tableName);
				Record.SetValue("includecolumns", includeColumns);

				// Example: with EntityName "Invoice", a non-empty "Invoiceid" input turns the add
				// into an update, copies that id into Record and blanks billid.
				if (StringHelper.IsNullOrEmpty(context.GetInput(EntityName + "id")))
				{
					operationName = "qbippAddObject";
				}
				else
				{
					Record.SetValue("id", context.GetInput(EntityName + "id"));
					Record.SetValue("billid", "");
					operationName = "qbippUpdateObject";
				}
			}

			if (StringHelper.IsNullOrEmpty(operationName))
			{
				throw SettingsLookup.CreateService("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
			}

			// Cleared so that the filtering and counting below see only rows added during this
			// dispatch.
			this.Rows.Clear();
			((IRequestHandler) (object) context).hS(OperationBase.Factory.ResolveOperation(operationName), Record, this);

			// Row 0 is never touched by either branch. For a later row with a LineKey value, d is
			// called on index 0; for a later row without one, d is called on its own index. In
			// both cases p is stepped back so the same position is read again.
			if (!StringHelper.IsNullOrEmpty(LineKey))
			{
				LineKey = LineKey.ToLower();
				int p;
				for (p = 0; p < this.Rows.I(); p++)
				{
					ResultRow row = this.Rows.s(p);

					if (!StringHelper.IsNullOrEmpty(row.GetValue(LineKey)))
					{
						if (p > 0)
						{
							this.Rows.d(0);
							p--;
						}
					}
					else
					{
						if (p > 0)
						{
							this.Rows.d(p);
							p--;
						}
					}
				}
			}

			// False is passed unchanged to ApplyRecordCount for each remaining row.
			this.ProcessCountQueries(false);
		}

		public string GetDescriptor()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info                     desc='Searches for an entity in QuickBooks given an object type and entity name.'>");
			builder.Append("<input name='entityname'      desc='The name of the entity being searched for.' required='true' />");
			builder.Append("<input name='objecttype'      desc='The type of object. For instance, IPPTransaction or IPPEntity.' value='IPPTransaction, IPPEntity, IPPLineItem' required='true' />");
			builder.Append("<input name='conn'            desc='The connection property.' />");
			builder.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
			builder.Append("<output name='id'             desc='Id of the returned entity.' />");
			builder.Append("<output name='*'              desc='Entities may be returned with many values.' />");
			builder.Append("</rsb:info>");

			string descriptor = builder.ToString();
			return descriptor;
		}

		/// <summary>
		/// Appends to the same Rows list that Execute clears before dispatch and filters
		/// afterwards.
		/// </summary>
		public void AddRecord(ResultRow row)
		{
			this.Rows.Add(row);
		}
	}
}
