/*
 * Static helpers for a wizard-driven product. Registration checks pass through to WMIKeyControl
 * and a modal Unregistered dialog, and DetermineRuntimeMode picks either the licensed mode or a
 * registry setting. The security-table routines each take a connection DataRow: they create the
 * cat_users and cat_role tables over OLE DB when missing, install and seed the ASP.NET membership
 * schema, and create a developer login. That login's name and password are left in
 * ParamCache.GlobalWizardParams for GrantPersonalisationRightsToDBAccessUser, so that call must
 * follow CreateDBAccessUser. SQL text is built from constant fragments plus values passed through
 * QuoteSQLValue and run with OleDbHelper, and most failures are published through ExceptionLogger
 * and rethrown. The encryption routines use Rijndael on Unicode text with base64 output, keyed by
 * the caller, by generated key files or by bytes of an embedded bitmap saved as GIF.
 */
using System;
using System.Web;
using System.Collections;
using System.Data;
using System.Text;
using System.IO;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Resources;
using System.Drawing;
using System.Drawing.Imaging;
using System.Security.Principal;
using System.Security.Cryptography;
using System.Windows.Forms;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.Generator;
using WMIKeyServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.SQLRepository;

namespace PelnoBex.BaseServices.Security
{
	public class SecurityHelper
	{
		/// <summary>
		/// Every member is static, so the private constructor keeps the class from being
		/// instantiated.
		/// </summary>
		private SecurityHelper()
		{		
		}

		#region Registration methods
		/// <summary>
		/// Returns WMIKeyControl's ticket check unchanged; DetermineRuntimeMode relies on it to
		/// decide whether the licensed mode applies.
		/// </summary>
		public static bool HasValidRegistrationTicket()
		{
			return WMIKeyServices.WMIKeyControl.HasValidRegistrationTicket();
		}

		/// <summary>
		/// Returns WMIKeyControl's registration check unchanged.
		/// </summary>
		public static bool CheckProductRegistration()
		{
			return WMIKeyServices.WMIKeyControl.CheckProductRegistration();
		}

		/// <summary>
		/// The licensed mode only with a valid registration ticket; otherwise the mode named by the
		/// product's registry setting (e.g. cache mode), which can never be the licensed one.
		/// </summary>
		public static string DetermineRuntimeMode()
		{
			if (HasValidRegistrationTicket())
			{
				return ConstantsInternal.RuntimeModeLicensed;
			}

			// A missing registry value falls back to the empty string, which is then returned as
			// the mode.
			string sRuntimeMode = RegistryAccessor.GetLocalMachineStringValueWithDefault(ConstantsInternal.RuntimeModeValueName, "");
			// The comparison ignores case, so any casing of the licensed value read from the
			// registry is blanked rather than returned.
			if (String.Compare(sRuntimeMode, ConstantsInternal.RuntimeModeLicensed, true) == 0)
			{
				sRuntimeMode = "";
			}
			return sRuntimeMode;
		}

		/// <summary>
		/// The two checks are independent and either one forces false. The input is lowercased
		/// before the trial comparison, so the trial constant only matches if it is stored in
		/// lowercase. For example, a 44-character key that differs from the trial key returns true,
		/// while a 43-character key returns false whatever it holds. A null key throws at ToLower.
		/// </summary>
		public static bool HasValidRegistrationKey(string RegistrationKey)
		{
			bool bRC = true;

			if (RegistrationKey.ToLower() == ConstantsInternal.TrialRegistrationKey)
			{
				bRC = false;
			}
			
            if (RegistrationKey.Length != 44)
            {
                bRC = false;
            }
  
			return bRC;
		}

		/// <summary>
		/// Shows the Unregistered form modally and hands back what the user left in its
		/// eflag_Text_Box; callers decide what to do from that text.
		/// </summary>
		public static string DisplayRegistrationScreen()
		{
			Unregistered frmUnregistered = new Unregistered();
			frmUnregistered.ShowDialog();

			// If user entered a valid registration key or the
			// valid replies, no need to go further with 
			// license check
			if (frmUnregistered.eflag_Text_Box.Text.ToLower() == 
				ConstantsInternal.ValidRegistrationKeyResult)
			{
				// The comparison above lowercases the box text, but the text is returned with its
				// original casing.
				return frmUnregistered.eflag_Text_Box.Text;
			}

			// Check for BlockOnInvalidKey parameter. This is implemented
			// to allow users to create the registration key outside 
			// of Wizard runtime.
			bool bBlockOnInvalidKey = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(
				"BlockOnInvalidKey", false);
			// Reached only when the text was not the valid-key result. With BlockOnInvalidKey set,
			// the box text is discarded and the runtime mode is cleared before returning.
			if (bBlockOnInvalidKey)
			{
				// Reset runtime to return back to MainForm so that
				// the form can be closed and opened next time wizard runs.
				ParamCache.GlobalWizardParams.ClearRuntimeMode();
				// An empty string marks a blocked key; with blocking off, an empty text box also
				// yields an empty string below.
				return string.Empty;
			}

			// Return the ticket, expired key or attempt to 
			// upgrade to a new trial. Calling module will
			// take the proper action based on the parameter
			// passed back.
			return frmUnregistered.eflag_Text_Box.Text;
		}

		/// <summary>
		/// Register the product and request the machine ticket file.
		/// </summary>
		public static string RegisterProduct()
		{
			// Whatever message WMIKeyControl.RegisterProduct produces, empty or not, is returned
			// unchanged for the caller to interpret.
			string sMessage = string.Empty;

			// Register using null as proxy.
			sMessage = WMIKeyServices.WMIKeyControl.RegisterProduct(null);

			if (sMessage.Length == 0)
			{
				return sMessage;
			}

			return sMessage;
		}
		#endregion

		#region Security Tables

		/// <summary>
		/// This entry point is invoked during custom object creation time.
		/// It initiates the process of creating all wizard-related 
		/// security tables in the security database.
		/// </summary>
		
		public static void CreateSecurityTables(DataRow drConnectionItem)
		{
			// Columns are read by name, so a row without RepositoryConnectionString1 or OLEServer
			// makes the DataRow indexer throw ArgumentException; a DBNull value becomes an empty
			// string through ToString.
			string sRepositoryConnectionString = drConnectionItem["RepositoryConnectionString1"].ToString();
			// sOLEServer chooses the column types in the create routines: it is matched against
			// the SQL Server and ACE provider constants, and any other value gets the default
			// types.
			string sOLEServer = drConnectionItem["OLEServer"].ToString();
			// Now create the security tables
			CreateSecurityTablesMain(sRepositoryConnectionString,sOLEServer);
		}

		/// <summary>
		/// This entry point adds the default users 
		/// to the asp.net security database.
		/// We read the input parameters of this routine from global parameters.
		/// </summary>
		public static void AddDefaultUsersToAspNetDB(DataRow drConnectionItem)
		{
			// Only the repository connection string comes from the row. The SqlClient connection
			// string, which is used only if the setup tool has to run, is taken from the cached
			// ConnectionItems data set.
			string sRepositoryConnectionString = drConnectionItem["RepositoryConnectionString1"].ToString();


			// The cast assumes the cached object is a DataSet; any other type throws
			// InvalidCastException.
			DataSet dsConnectionItem = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(ConstantsExternal.ConnectionItems);
			ConnectionItems cItem = new ConnectionItems(dsConnectionItem);

			// cItem[0] requires the cached data set to hold at least one connection item.
			string strConnectionString1SqlClient = cItem[0].ConnectionString1SqlClient;
			
			AddDefaultUsersToAspNetDBMain(sRepositoryConnectionString,strConnectionString1SqlClient);
		}


		/// <summary>
		/// Reads the OLE DB table list once and creates only the missing tables, so running it
		/// against a database that already has both tables executes no DDL.
		/// </summary>
		private static void CreateSecurityTablesMain(string sRepositoryConnectionString,string sOLEServer)
		{
			try
			{
				bool bUsersTableExist = false;
				bool bRolesTableExist = false;

				// #1: Create the Users and Roles table if they don't 
				// already exist in the security database
				#region Create Users and Roles table if they don't exist

				System.Data.DataTable dtSchema;
				string sTableName;

				using (OleDbConnection conn = new OleDbConnection(sRepositoryConnectionString))
				{
					conn.Open();

					// Four null restrictions return every table the provider reports, including
					// system tables; the loop below filters by name.
					dtSchema = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, 
						new object[] {null, null, null, null});

					foreach(DataRow dr in dtSchema.Rows)
					{
						// Names are lowercased first, so any casing of cat_users or cat_role
						// counts as present.
						sTableName = dr["table_name"].ToString().ToLower();
						
						if (sTableName == "cat_users")
						{
							bUsersTableExist = true;
						}

						if (sTableName == "cat_role")
						{
							bRolesTableExist = true;
						}
					}
				}

				// The users table is created before the roles table. Creating the roles table also
				// runs AddRole and AddDefaultUser, so the default roles and users are written only
				// on the run that creates cat_role.
				if (bUsersTableExist == false)
				{
					CreateNewSecurityUsersTable(sRepositoryConnectionString,sOLEServer);	
				}

				if (bRolesTableExist == false)
				{
					CreateRolesTable(sRepositoryConnectionString,sOLEServer);
				}
		
				#endregion
			}
			catch(Exception ex)
			{
                // Each nested routine publishes its own exception before rethrowing, so one
                // failure can be published here a second time before it propagates again.
                ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// This routine will create the users table and its index
		/// in the security database.
		/// </summary>
		private static void CreateNewSecurityUsersTable(string sRepositoryConnectionString,string sOLEServer)
		{
			// Builds one CREATE TABLE and one CREATE INDEX statement from constant fragments,
			// choosing the types by provider. SQL Server gets the dbo-prefixed name, the identity
			// and bigint fragments and a 16-byte varbinary. ACE gets the OLE object type. Any
			// other provider keeps the default binary type and empty identity and bigint
			// fragments.
			try
			{
				string tableName = ConstantsRuntime.AdminUserTableName;

				string sIdentityDataType = "";
				string sBigIntDataType = "";
				string sBinaryDataType = ConstantsRuntime.DefaultBinaryDataType;

				// The two provider tests are independent; a provider matching neither keeps the
				// defaults set above.
				if (sOLEServer == ConstantsInternal.SQLServerOleDb)
				{
					tableName = ConstantsRuntime.AdminUserTableNameDBO + tableName;
					sIdentityDataType = ConstantsRuntime.IdentityDataType;
					sBigIntDataType = ConstantsRuntime.BigIntDataType;
					sBinaryDataType = ConstantsRuntime.VarBinary16DataType;
				}

				if (sOLEServer == ConstantsRuntime.ACESOleDb)
				{
					sBinaryDataType = ConstantsRuntime.OleObjectDataType;
				}

				StringBuilder sbCommand = new StringBuilder();
				

				// Create the cat_user table and indexes
				sbCommand.Append(ConstantsInternal.CreateTable + tableName + ConstantsRuntime.Open);
				sbCommand.Append(ConstantsInternal.CreateTableColumns);
				// Columns 1 to 6 all take sBinaryDataType. Column 1 is followed by the
				// NotNullCommaCarriageReturn fragment and columns 2 to 6 by CommaCarriageReturn,
				// while column 7's fragment is appended as it stands.
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn1 + sBinaryDataType + ConstantsInternal.NotNullCommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn2 + sBinaryDataType + ConstantsInternal.CommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn3 + sBinaryDataType + ConstantsInternal.CommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn4 + sBinaryDataType + ConstantsInternal.CommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn5 + sBinaryDataType + ConstantsInternal.CommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn6 + sBinaryDataType + ConstantsInternal.CommaCarriageReturn);
				sbCommand.Append(ConstantsInternal.AdminUserTableColumn7);
				sbCommand.Append(ConstantsInternal.CloseParenthesis);
				// Each statement runs in its own ExecuteNonQuery call. If the table is created but
				// the index statement fails, the table stays without its index, and later runs of
				// CreateSecurityTablesMain skip it because the table now exists.
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				// Create index on users
				sbCommand = new StringBuilder();
				// For providers other than SQL Server, sBigIntDataType and sIdentityDataType are
				// empty, so the index statement is built from the fixed fragments alone.
				sbCommand.Append(ConstantsInternal.CreateIndex + tableName + ConstantsInternal.IndexPart1 + sBigIntDataType + ConstantsInternal.IndexPart2);
				sbCommand.Append(ConstantsInternal.AdminUserTableIndex1 + sIdentityDataType + ConstantsInternal.IndexPart1);
				sbCommand.Append(ConstantsRuntime.Open);
				sbCommand.Append(ConstantsInternal.AdminUserTableIndex2);
				sbCommand.Append(ConstantsRuntime.CloseRoundBracket);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// This routine will create the new CAT_Role table in the
		/// security database and add the default roles and users.
		/// </summary>
		private static void CreateRolesTable(string sRepositoryConnectionString,string sOLEServer)
		{
			try
			{
				// Uses the same provider rules as the users table. After the table and its index
				// it inserts the two default roles and two default users, whose names come from
				// wizard parameters or built-in defaults.
				string tableName = ConstantsRuntime.AdminRoleTableName;
				string sIdentityDataType = "";
				string sBigIntDataType = "";
				string sBinaryDataType = ConstantsRuntime.DefaultBinaryDataType;

				if (sOLEServer == ConstantsInternal.SQLServerOleDb)
				{
					tableName = ConstantsRuntime.AdminUserTableNameDBO + tableName;
					sIdentityDataType = ConstantsRuntime.IdentityDataType;
					sBigIntDataType = ConstantsRuntime.BigIntDataType;
					sBinaryDataType = ConstantsRuntime.VarBinary16DataType;
				}

				if (sOLEServer == ConstantsRuntime.ACESOleDb)
				{
					sBinaryDataType = ConstantsRuntime.OleObjectDataType;
				}

				StringBuilder sbCommand = new StringBuilder();
				

				// Create the cat_role table and indexes
				sbCommand.Append(ConstantsInternal.CreateTable + tableName + ConstantsRuntime.Open);
				sbCommand.Append(ConstantsInternal.AdminRoleTableColumns);
				// The single typed column sits between the AdminRoleTableColumn1 and
				// AdminRoleTableColumn2 fragments and takes the provider's binary type.
				sbCommand.Append(ConstantsInternal.AdminRoleTableColumn1 + sBinaryDataType + ConstantsInternal.AdminRoleTableColumn2);
				sbCommand.Append(ConstantsInternal.CloseParenthesis);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				// Create index on roles
				sbCommand = new StringBuilder();
				sbCommand.Append(ConstantsInternal.CreateIndex + tableName + ConstantsInternal.IndexPart1 + sBigIntDataType + ConstantsInternal.IndexPart2);
				sbCommand.Append(ConstantsInternal.AdminRoleTableIndex1 + sIdentityDataType + ConstantsInternal.IndexPart1);
				sbCommand.Append(ConstantsRuntime.Open);
				sbCommand.Append(ConstantsInternal.AdminRoleTableIndex2);
				sbCommand.Append(ConstantsRuntime.CloseRoundBracket);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				// Add the default roles
				AddRole(sRepositoryConnectionString, ConstantsInternal.AdminRoleId, ConstantsInternal.AdminRoleName);
				AddRole(sRepositoryConnectionString, ConstantsInternal.UserRoleId, ConstantsInternal.UserRoleName);

				// Add the default users to these roles
				string sAdminUser = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.DefaultAdminUserKey, ConstantsInternal.DefaultAdminUser);
				string sUser = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.DefaultUserKey, ConstantsInternal.DefaultUser);
				// Arguments map to sDisplayName and sDescription. The admin user gets UserRoleName
				// as display name and AdminRoleName as description; the plain user gets
				// UserRoleName and UserDescription.
				AddDefaultUser(sRepositoryConnectionString, sAdminUser, ConstantsInternal.UserRoleName, ConstantsInternal.AdminRoleName, ConstantsInternal.AdminRoleId);
				AddDefaultUser(sRepositoryConnectionString, sUser, ConstantsInternal.UserRoleName, ConstantsInternal.UserDescription, ConstantsInternal.UserRoleId);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Inserts a role into the roles table.
		/// </summary>
		private static void AddRole(string sRepositoryConnectionString, string sRoleId, string sRoleName)
		{
			try
			{
				// sRoleId is appended without quoting, so it must already be valid literal SQL
				// text. Only the role name goes through QuoteSQLValue.
				StringBuilder sbCommand = new StringBuilder();
				sbCommand.Append(ConstantsInternal.AddRoleCommand1);
				sbCommand.Append(ConstantsInternal.AddRoleCommand2);
				sbCommand.Append(ConstantsInternal.AddRoleCommand3);
				sbCommand.Append(ConstantsInternal.AddRoleCommand4);
				sbCommand.Append(ConstantsInternal.CommandSeparator);
				sbCommand.Append(ConstantsInternal.OpenValues + sRoleId);
				sbCommand.Append(ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sRoleName));
				sbCommand.Append(ConstantsInternal.CloseValues);
				sbCommand.Append(ConstantsInternal.AddRoleCommand5);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Inserts a default user with the given role into the users table.
		/// </summary>
		private static void AddDefaultUser(string sRepositoryConnectionString, string sUserName, string sDisplayName, string sDescription, string sRoleId)
		{
			try
			{
				// The user name, display name and description are each quoted, so an empty one
				// becomes the NullValue literal. The role id is appended raw after
				// AddDefaultUserCommandPart.
				StringBuilder sbCommand = new StringBuilder();
				sbCommand.Append(ConstantsInternal.AddDefaultUserCommand);
				sbCommand.Append(ConstantsInternal.OpenValues + QuoteSQLValue(sUserName));
				sbCommand.Append(ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sDisplayName));
				sbCommand.Append(ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sDescription));
				sbCommand.Append(ConstantsInternal.AddDefaultUserCommandPart);
				sbCommand.Append(ConstantsInternal.MultiColumnSeparator + sRoleId);
				sbCommand.Append(ConstantsInternal.CommandSeparator);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// This routine adds the application, its roles and the
		/// default users to the asp.net security database.
		/// </summary>
		private static void AddDefaultUsersToAspNetDBMain(string sRepositoryConnectionString,string strConnectionString1SqlClient)
		{
			// The application name is looked up without a default. It feeds the application insert
			// and the role lookups in the helpers called afterwards.
			string sApplicationName = ParamCache.GlobalWizardParams.FindCustomParam(ConstantsExternal.ApplicationName);

			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
			try
			{
				StringBuilder sbCommand = new StringBuilder();

				#region First check if the database or the tables exist
				// With the sender-only flag, the check is that the service-ticket database exists,
				// counted from the system database list. Otherwise the ASP.NET tables are counted,
				// and the setup tool runs when none are found.
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand.Append(ConstantsInternal.SelectCountStarFromSysDatabases);
					sbCommand.Append(ConstantsInternal.WhereNameIsServiceTicketDatabase);
					sbCommand.Append(ConstantsInternal.QuerySuffix1);
					sbCommand.Append(ConstantsInternal.QuerySuffix2);
					sbCommand.Append(ConstantsInternal.QuerySuffix3);

					int iDBExists = 0;
					// The scalar is parsed as text, so a non-numeric result throws
					// FormatException, which the outer catch publishes and rethrows.
					iDBExists = Int32.Parse(OleDbHelper.ExecuteScalar(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString()).ToString());

					if (iDBExists == 0)
					{
						// This exception is published here and, through the outer catch, published
						// once more before it leaves the method.
						Exception ex = new Exception(ConstantsInternal.CATExceptionFinalNoCATServiceTicketsDatabase);
                        ExceptionLogger.PublishCATException(ex);
						throw ex;
					}
				}
				else
				{
					sbCommand.Append(ConstantsInternal.CountAspNetTables);
					sbCommand.Append(ConstantsInternal.QuerySuffix1);
					sbCommand.Append(ConstantsInternal.QuerySuffix2);
					sbCommand.Append(ConstantsInternal.QuerySuffix3);

					int iAspNetTablesExist = 0;
					iAspNetTablesExist = Int32.Parse(OleDbHelper.ExecuteScalar(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString()).ToString());

					if (iAspNetTablesExist == 0)
					{
						// Runs only when the count is exactly zero; when some of the tables
						// already exist, nothing is installed.
						InstallAspNetDatabase(strConnectionString1SqlClient);
					}
				}

				#endregion
				#region Add the application and the default users

				sbCommand = new StringBuilder();
				// Prefixing the script with UseServiceTicketDatabase makes the whole batch run
				// against the service-ticket database in sender-only mode.
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand.Append(ConstantsInternal.UseServiceTicketDatabase);
				}

				string sPaddingMode = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.PaddingModeKey, ConstantsInternal.PaddingModeDefault);
				// The padding mode decides both the hashing and the format value stored with each
				// password. A mode mapping to 2 is stored and hashed as 1, so only 0 and 1 reach
				// GetHash and the membership rows. With 0, GetHash returns the default password
				// unchanged and that text is written as the password.
				int iPadding = GetPadding(sPaddingMode);
				if (iPadding == 2)
				{
					iPadding = 1;
				}

				// Each user gets its own 16-byte random salt, so the two membership rows hold
				// different hashes even though both hash the same DefaultUserPassword.
				string sAdminSalt = GetGUID();
				string sAdminUser = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.DefaultAdminUserKey, ConstantsInternal.DefaultAdminUser);
				string sAdminPassword = GetHash(ConstantsInternal.DefaultUserPassword, iPadding, sAdminSalt);
				string sUserSalt = GetGUID();
				string sUser = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.DefaultUserKey, ConstantsInternal.DefaultUser);
				string sUserPassword = GetHash(ConstantsInternal.DefaultUserPassword, iPadding, sUserSalt);

				sbCommand.Append(ConstantsInternal.DefaultUsersScript1 + QuoteSQLValue(sApplicationName) + ConstantsInternal.CloseParenthesis);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript2);
				// The lowered name is produced by lowercasing the already quoted text, so the
				// quote fragments are lowercased along with the name.
				sbCommand.Append(ConstantsInternal.ApplicationInsert + QuoteSQLValue(sApplicationName) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sApplicationName).ToLower() + ConstantsInternal.InsertEnd);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript3);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript4 + QuoteSQLValue(sApplicationName));
				sbCommand.Append(ConstantsInternal.ScriptSeparator);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript5);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript6);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript7);
				sbCommand.Append(ConstantsInternal.ScriptSeparator);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript8);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript9);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript10);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript11);
				// Each user insert carries the user name as given and a lowercased copy, and ends
				// with a different fragment for the admin user and the plain user.
				sbCommand.Append(ConstantsInternal.UserInsert + QuoteSQLValue(sAdminUser) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sAdminUser.ToLower()) + ConstantsInternal.AdminUserInsertEnd);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript12);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript13 + QuoteSQLValue(sAdminUser));
				sbCommand.Append(ConstantsInternal.DefaultUsersScript11);
				sbCommand.Append(ConstantsInternal.UserInsert + QuoteSQLValue(sUser) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sUser.ToLower()) + ConstantsInternal.UserInsertEnd);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript14);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript15 + QuoteSQLValue(sUser));
				sbCommand.Append(ConstantsInternal.DefaultUsersScript16);
				// Each membership row gets the hash, the iPadding value as its password format,
				// the salt, and the user name twice after MembershipEmailSeparator.
				sbCommand.Append(ConstantsInternal.AdminMembershipInsert + QuoteSQLValue(sAdminPassword) + ConstantsInternal.PasswordFormatSeparator + iPadding.ToString() + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sAdminSalt) + ConstantsInternal.MembershipEmailSeparator + QuoteSQLValue(sAdminUser) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sAdminUser) + ConstantsInternal.AdminMembershipInsertEnd);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript16);
				sbCommand.Append(ConstantsInternal.UserMembershipInsert + QuoteSQLValue(sUserPassword) + ConstantsInternal.PasswordFormatSeparator + iPadding.ToString() + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sUserSalt) + ConstantsInternal.MembershipEmailSeparator + QuoteSQLValue(sUser) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sUser) + ConstantsInternal.UserMembershipInsertEnd);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript17);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript18);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript17);
				sbCommand.Append(ConstantsInternal.DefaultUsersScript19);
				sbCommand.Append(ConstantsRuntime.MergeCommit);
				// The whole script, from the application insert to the closing MergeCommit
				// fragment, is sent in one ExecuteNonQuery call.
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				// Roles are added only after the batch because AddRolesToApplication looks up the
				// application id that the batch inserts, and skips every role when that lookup
				// comes back empty.
				AddRolesToApplication(sRepositoryConnectionString);
				#endregion
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Adds the configured roles to the application if they
		/// don't already exist.
		/// </summary>
		private static void AddRolesToApplication(string sRepositoryConnectionString)
		{
			// Role names come from the DefaultRoles parameter split on RoleSeparator with empty
			// entries removed. For example, with separator S, the text A S S B yields A and B, and
			// an empty parameter yields no roles, so nothing runs.
			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
			string sRoles = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsExternal.DefaultRoles, "");
			string[] separators = new string[] { ConstantsInternal.RoleSeparator };
			ArrayList alRoles = new ArrayList();
			alRoles.AddRange(sRoles.Split(separators, StringSplitOptions.RemoveEmptyEntries));
			try
			{
				StringBuilder sbCommand;
				string sApplicationId = GetApplicationId(sRepositoryConnectionString);
				// An empty application id skips every role, so no role rows are written without an
				// application.
				if (sApplicationId.Length != 0)
				{
					foreach (string sRole in alRoles)
					{
						// Each role costs one existence query, plus one insert when it is missing,
						// so roles added on an earlier run are not inserted twice.
						if (!RoleExists(sRepositoryConnectionString, sRole))
						{
							sbCommand = new StringBuilder();
							if (bOnlySetupSenderImageflowTables)
							{
								sbCommand.Append(ConstantsInternal.UseServiceTicketDatabase);
							}
							sbCommand.Append(ConstantsInternal.ScriptSeparator);
							// The insert carries the application id, the role name and a
							// lowercased copy of the role name.
							sbCommand.Append(ConstantsInternal.RoleInsert + QuoteSQLValue(sApplicationId) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sRole) + ConstantsInternal.MultiColumnSeparator + QuoteSQLValue(sRole.ToLower()) + ConstantsInternal.InsertEnd);
							OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
						}
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Reads the id of the configured application.
		/// </summary>
		private static string GetApplicationId(string sRepositoryConnectionString)
		{
			// Uses the same database selection rule as the other sender-only queries.
			string sApplicationName = ParamCache.GlobalWizardParams.FindCustomParam(ConstantsExternal.ApplicationName);
			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
			string sApplicationId = "";
			try
			{
				StringBuilder sbCommand = new StringBuilder();
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand.Append(ConstantsInternal.UseServiceTicketDatabase);
				}
				sbCommand.Append(ConstantsInternal.SelectApplicationId + QuoteSQLValue(sApplicationName));
				// The scalar is turned into text with ToString; a DBNull result becomes an empty
				// string, which AddRolesToApplication treats as no application.
				sApplicationId = OleDbHelper.ExecuteScalar(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString()).ToString();
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
			return sApplicationId;
		}

		/// <summary>
		/// Checks whether the role already exists for the configured application.
		/// </summary>
		private static bool RoleExists(string sRepositoryConnectionString, string sRole)
		{
			// Matches on the lowercased application and role names. Only a count of exactly 1 is
			// reported as existing; 0 or any other count returns false.
			string sApplicationName = ParamCache.GlobalWizardParams.FindCustomParam(ConstantsExternal.ApplicationName);
			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
			bool bExists = false;
			try
			{
				StringBuilder sbCommand = new StringBuilder();
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand.Append(ConstantsInternal.UseServiceTicketDatabase);
				}
				sbCommand.Append(ConstantsInternal.RoleExistsQuery1);
				sbCommand.Append(ConstantsInternal.RoleExistsQuery2 + QuoteSQLValue(sApplicationName).ToLower());
				sbCommand.Append(ConstantsInternal.RoleExistsQuery3 + QuoteSQLValue(sRole).ToLower() + ConstantsInternal.CloseParenthesis);
				sbCommand.Append(ConstantsInternal.QuerySuffix1);
				sbCommand.Append(ConstantsInternal.QuerySuffix2);
				sbCommand.Append(ConstantsInternal.QuerySuffix3);
				int iCount = Int32.Parse(OleDbHelper.ExecuteScalar(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString()).ToString());
				if (iCount == 1)
				{
					bExists = true;
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
			return bExists;
		}

		/// <summary>
		/// Runs the framework's database setup tool against the given database.
		/// </summary>
		private static void InstallAspNetDatabase(string strConnectionString1SqlClient)
		{
			// The install root is read from the registry, stored under FrameworkPathKey and read
			// back from the cache. When that lookup is empty, the method returns without running
			// anything or raising an error.
			string sFrameworkPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(ConstantsInternal.FrameworkRegistryKey, ConstantsInternal.FrameworkInstallRootValue, "");
			ParamCache.GlobalWizardParams.AddCustomParam(ConstantsInternal.FrameworkPathKey, sFrameworkPath);
			string sInstallRoot = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.FrameworkPathKey, "");
			if (sInstallRoot != "")
			{
				// GetFrameworkVersionFolder throws when no suitable version folder exists, and
				// that exception propagates to the caller's catch.
				string sFrameworkFolder = System.IO.Path.Combine(sInstallRoot, GetFrameworkVersionFolder(sInstallRoot));
				ProcessStartInfo psiSetup = new ProcessStartInfo(System.IO.Path.Combine(sFrameworkFolder, ConstantsInternal.DatabaseSetupTool));
				psiSetup.WindowStyle = ProcessWindowStyle.Hidden;
				// Double quotes inside the connection string are escaped with a backslash so the
				// string stays inside the quoted argument fragments; for example a"b becomes a\"b.
				psiSetup.Arguments = ConstantsInternal.DatabaseSetupToolArguments + strConnectionString1SqlClient.Replace("\"", "\\\"") + ConstantsInternal.DatabaseSetupToolArgumentsEnd;
				Process setupProcess = Process.Start(psiSetup);
				// Blocks until the tool exits, so the membership inserts that follow run only
				// after setup has finished.
				setupProcess.WaitForExit();
				setupProcess.Dispose();
			}
		}

		/// <summary>
		/// Finds the folder of the highest installed framework version.
		/// </summary>
		private static string GetFrameworkVersionFolder(string sFrameworkPath)
		{
			// Lists the subfolders matching FrameworkVersionPattern and reduces each to its bare
			// folder name.
			ArrayList alFolders = new ArrayList();
			string sFolder;
			foreach (string sDirectory in Directory.GetDirectories(sFrameworkPath, ConstantsInternal.FrameworkVersionPattern))
			{
				// Removing the base path and then one leading backslash leaves just the folder
				// name, ready for the prefix to be stripped.
				sFolder = sDirectory.Replace(sFrameworkPath, "");
				if (sFolder.StartsWith(ConstantsInternal.BackSlash))
				{
					sFolder = sFolder.Remove(0, 1);
				}
				alFolders.Add(sFolder);
			}

			int iHighestBuild = -1;
			foreach (string sVersionFolder in alFolders)
			{
				try
				{
					// With the prefix removed, the rest must parse as an integer. For example,
					// prefixed folders ending in 100 and 50727 parse to 100 and 50727, while one
					// ending in 3.5 throws and is skipped by the empty catch.
					int iBuild = Int32.Parse(sVersionFolder.Replace(ConstantsInternal.FrameworkVersionPrefix, ""));
					if (iBuild > iHighestBuild)
					{
						iHighestBuild = iBuild;
					}
				}
				catch
				{
				}
			}

			// The highest build must be at least 50727. When nothing parsed, iHighestBuild stays
			// -1 and the method throws FrameworkNotFoundMessage; otherwise the folder name is
			// rebuilt from the prefix and FrameworkBuildFormat.
			if (iHighestBuild >= 50727)
			{
				return ConstantsInternal.FrameworkVersionPrefix + iHighestBuild.ToString(ConstantsInternal.FrameworkBuildFormat);
			}
			throw new Exception(ConstantsInternal.FrameworkNotFoundMessage);
		}

		/// <summary>
		/// Generates a unique value for a column.
		/// </summary>
		/// <returns>16 random bytes as a base64 string.</returns>
		internal static string GetGUID()
		{
			// 16 random bytes encode to 24 base64 characters ending in two padding signs, because
			// 16 = 5 × 3 + 1. The value serves as a salt and, with the padding trimmed, as a
			// 22-character password.
			byte[] buff = new byte[16];
			System.Security.Cryptography.RNGCryptoServiceProvider rngCsp = new RNGCryptoServiceProvider();
			rngCsp.GetBytes(buff);
			return Convert.ToBase64String(buff);
		}
			
		/// <summary>
		/// Maps the padding mode name to its numeric value.
		/// </summary>
		/// <param name="paddingMode">the name of the padding mode</param>
		/// <returns>0, 1 or 2; 1 when the name is not known</returns>
		internal static int GetPadding(string paddingMode)
		{
			// The input is lowercased before matching, so the case constants only match if they
			// are stored in lowercase. An unknown name keeps the default of 1, and a null name
			// throws.
			int padding = 1;
			switch (paddingMode.ToLower())
			{
				case ConstantsInternal.PaddingModeNone:
					padding = 0;
					break;
				case ConstantsInternal.PaddingModeANSIX923:
					padding = 1;
					break;
				case ConstantsInternal.PaddingModeISO10126:
					padding = 2;
					break;
			}
			return padding;
		}
					
		/// <summary>
		/// Hashes the text prefixed with the salt.
		/// </summary>
		/// <param name="pwd">the text to hash</param>
		/// <param name="padding">0 returns the text unchanged</param>
		/// <param name="salt">the base64 encoded salt</param>
		/// <returns>the base64 encoded hash</returns>
		internal static string GetHash(string pwd, int padding, string salt)
		{
			// Don't do anything if no hashing is requested.
			if (padding == 0)
			{
				return pwd;
			}
			// Get the bytes of the password and of the salt.
            byte[] pswd = Encoding.Unicode.GetBytes(pwd);
			// The salt must be valid base64, which GetGUID output always is. For example, a
			// 16-byte salt and the text abc (6 bytes in UTF-16) give a 22-byte buffer with the
			// salt first.
			byte[] saltBytes = Convert.FromBase64String(salt);

			// Create a Byte array of the appended byte array containing the random bytes and the password.
			byte[] slrPwd = new byte[saltBytes.Length + pswd.Length];
			byte[] encypted = null;

			// Crate a new byte array containing the random bytes and the password.
			System.Buffer.BlockCopy(saltBytes, 0, slrPwd, 0, saltBytes.Length);
			System.Buffer.BlockCopy(pswd, 0, slrPwd, saltBytes.Length, pswd.Length);

            // Create a hash algorithm
            if (padding == 1)
            {
                // Both branches create the algorithm named by HashAlgorithmName, so any nonzero
                // padding gives the same hash for the same salt and text.
                HashAlgorithm hash = HashAlgorithm.Create(ConstantsInternal.HashAlgorithmName);
                encypted = hash.ComputeHash(slrPwd);
            }
            else
            {
                HashAlgorithm hash = HashAlgorithm.Create(ConstantsInternal.HashAlgorithmName);
                encypted = hash.ComputeHash(slrPwd);
            }

            // Hash the byte array.
            return Convert.ToBase64String(encypted);
		}

		/// <summary>
		/// Reads the account name from the encrypted login stored in the registry.
		/// </summary>
		internal static string GetCATAccount()
		{
			// The default account is returned when BlockOnInvalidKey is set, when the stored login
			// names the system account, or when anything in the read or decrypt fails.
			string sCATAccount = "";
			bool bBlockOnInvalidKey = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault("BlockOnInvalidKey",false);
			if (bBlockOnInvalidKey)
			{
				sCATAccount = ConstantsInternal.EmptyStringCATAccount;
			}
			else
			{
				try
				{
					string sCATConnectionString = RegistryAccessor.GetLocalMachineStringValueWithDefault(ConstantsExternal.RegistryLoginKey,"");
					// The registry value is decrypted with the single-layer resource key, so it
					// must have been written by EncryptCATConnectionString.
					string sDecryptedConnectionString = SecurityHelper.DecryptCATConnectionString(sCATConnectionString);

					// The account is the text before the first Comma, lowercased; for example
					// name,rest yields name, and text with no Comma is used whole.
					int iCATAccountDelimiter = sDecryptedConnectionString.IndexOf(ConstantsInternal.Comma);

					if (iCATAccountDelimiter != -1)
					{
						sCATAccount = sDecryptedConnectionString.Substring(0,iCATAccountDelimiter).ToLower();
					}
					else
					{
						sCATAccount = sDecryptedConnectionString.ToLower();
					}

					// If it names the system account, fall back to the default account.
					if (sCATAccount.IndexOf(ConstantsInternal.CATSystem) != -1)
					{
						sCATAccount = ConstantsInternal.EmptyStringCATAccount;
					}
				}
				catch
				{	
					// A value that is not base64, including an empty registry default if it fails
					// to decrypt, ends here with the default account.
					sCATAccount = ConstantsInternal.EmptyStringCATAccount;
				}
			}
			return sCATAccount;
		}

        /// <summary>
		/// Adds a developer login and user to the database.
		/// </summary>
		public static void CreateDBAccessUser(DataRow drConnectionItem)
		{
			// The row supplies only the repository connection string; everything else is read from
			// the global wizard parameters.
			string sRepositoryConnectionString  = drConnectionItem["RepositoryConnectionString1"].ToString();
			CreateDBAccessUserMain(sRepositoryConnectionString);
		}
		
		private static void CreateDBAccessUserMain(string sRepositoryConnectionString)
		{
			try
			{
				bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
				
				// The login name is CATDevelop followed by the alert email address parameter.
				string sCATDevAccount = ConstantsRuntime.CATDevelop + ParamCache.GlobalWizardParams.FindCustomParam(ConstantsExternal.CATServicesAlertEmailAddressCustomKey);
				// DelayChangePwd starts as true and is set to false only when the first batch
				// fails, so the cache records whether the login was created.
				ParamCache.GlobalWizardParams.AddCustomParam(ConstantsExternal.DelayChangePwd,true);

				ParamCache.GlobalWizardParams.AddCustomParam(ConstantsExternal.StringCATDevAccount, sCATDevAccount);
				
				// GetGUID gives 24 base64 characters with two trailing padding signs, so trimming
				// them leaves a 22-character random password.
				string sCATDevPwd = GetGUID().TrimEnd('=');

				// The account and password are kept in the cache;
				// GrantPersonalisationRightsToDBAccessUserMain reads the account from
				// StringCATDevAccount, so CreateDBAccessUser must run before it.
				ParamCache.GlobalWizardParams.AddCustomParam(ConstantsExternal.StringCATDevPwd, sCATDevPwd);

				System.Text.StringBuilder sbCommand = new System.Text.StringBuilder();

				// First, create the login and the database user
				sbCommand.Append(ConstantsRuntime.CreateUser + sCATDevAccount + ConstantsRuntime.ForLogin);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsRuntime.MsDb);
				sbCommand.Append(ConstantsRuntime.CreateLoginCommand + sCATDevAccount + ConstantsRuntime.WithPassword + sCATDevPwd + ConstantsRuntime.CreateLoginOptions);
				sbCommand.Append(ConstantsRuntime.MergeCommit);
				sbCommand.Append(ConstantsRuntime.CreateDBUserCommand + sCATDevAccount + ConstantsRuntime.ForLoginEnd);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsRuntime.AddRoleMemberCommand + sCATDevAccount + ConstantsRuntime.ValueSeparator + sCATDevAccount + ConstantsExternal.SingleQueteChar);
				sbCommand.Append(ConstantsRuntime.MergeCommit);
				sbCommand.Append(ConstantsRuntime.GrantCommand1 + sCATDevAccount + ConstantsExternal.SingleQueteChar);
				sbCommand.Append(ConstantsRuntime.GrantCommand2 + sCATDevAccount + ConstantsExternal.SingleQueteChar);
				try
				{
					OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
				}
				catch(Exception ex)
				{
					// A failure of the create batch is shown in a message box and not rethrown,
					// and the method continues with the password batch.
					MessageBox.Show(ConstantsRuntime.DatabaseErrorMessage + ex.Message, ConstantsRuntime.AccessFailureMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					ParamCache.GlobalWizardParams.AddCustomParam(ConstantsExternal.DelayChangePwd,false);
				}

				// Now set the password of the login
				sbCommand = new System.Text.StringBuilder();
				// The second batch sets the login's password again. Any error here, for example
				// after the first batch failed, is swallowed by the empty catch.
				sbCommand.Append(ConstantsRuntime.AlterLoginCommand + sCATDevAccount + ConstantsRuntime.ForLogin);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsRuntime.AlterLoginPassword + sCATDevPwd + ConstantsRuntime.ValueSeparator + sCATDevAccount + ConstantsExternal.SingleQueteChar);
				sbCommand.Append(ConstantsRuntime.MergeCommit);

				try
				{
					OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
				}
				catch {}

				// In sender-only mode the user, role membership and grants are repeated in the
				// database chosen by the SpaddsrvrolememberDatabase fragment. A failure here is
				// published and rethrown, and then published once more by the outer catch.
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand = new System.Text.StringBuilder();
					try
					{
						sbCommand.Append(ConstantsExternal.SpaddsrvrolememberDatabase);
						sbCommand.Append(ConstantsRuntime.CreateDBUserCommand + sCATDevAccount + ConstantsRuntime.ForLoginEnd);
						sbCommand.Append(ConstantsInternal.CommandLineBreak);
						sbCommand.Append(ConstantsRuntime.AddRoleMemberCommand + sCATDevAccount + ConstantsRuntime.ValueSeparator + sCATDevAccount + ConstantsExternal.SingleQueteChar);
						sbCommand.Append(ConstantsRuntime.MergeCommit);
						sbCommand.Append(ConstantsRuntime.GrantCommand1 + sCATDevAccount + ConstantsExternal.SingleQueteChar);
						sbCommand.Append(ConstantsRuntime.GrantCommand2 + sCATDevAccount + ConstantsExternal.SingleQueteChar);
						OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
					}
					catch(Exception exc)
					{
						ExceptionLogger.PublishCATException(exc);
						throw exc;
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Grants personalisation rights to the database access user.
		/// </summary>
		public static void GrantPersonalisationRightsToDBAccessUser(DataRow drConnectionItem)
		{
			// In sender-only mode the password in the connection string is replaced through
			// parseConnectionString before any statement runs.
			string sRepositoryConnectionString = drConnectionItem["RepositoryConnectionString1"].ToString();
			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
			if (bOnlySetupSenderImageflowTables)
			{
				sRepositoryConnectionString = parseConnectionString(sRepositoryConnectionString);
			}
			GrantPersonalisationRightsToDBAccessUserMain(sRepositoryConnectionString);
		}
		private static void GrantPersonalisationRightsToDBAccessUserMain(string sRepositoryConnectionString)
        {
			bool bOnlySetupSenderImageflowTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConstantsExternal.OnlySetupSenderImageflowTables,false);
            try
			{
				// Reads the account that CreateDBAccessUserMain stored; the grant at the end
				// depends on it.
				string sCATDevAccount = ParamCache.GlobalWizardParams.FindCustomParam(ConstantsExternal.StringCATDevAccount);

				System.Text.StringBuilder sbCommand = new System.Text.StringBuilder();

				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart1);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart2);
				// The first three batches have no catch of their own, so a failure in any of them
				// skips the rest and goes through the outer catch.
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
				
 				sbCommand = new System.Text.StringBuilder();
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart3);
 				sbCommand.Append(ConstantsInternal.CommandLineBreak);
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart4);
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart5);
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart6);
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart7);
 				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart8);
 				sbCommand.Append(ConstantsRuntime.MergeCommit);
 				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());	

				sbCommand = new StringBuilder();
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart9);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart10);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				sbCommand = new StringBuilder();
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart11);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart4);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart12);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart5);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart13);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart14);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart15);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart16);
				sbCommand.Append(ConstantsInternal.CommandLineBreak);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart17);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart15);
				sbCommand.Append(ConstantsRuntime.MergeCommit);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart18);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart19);
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart8);
				sbCommand.Append(ConstantsRuntime.MergeCommit);
				OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());

				sbCommand = new StringBuilder();
				if (bOnlySetupSenderImageflowTables)
				{
					sbCommand.Append(ConstantsInternal.UseServiceTicketDatabase);
				}
				// The last statement names the developer account and runs in the service-ticket
				// database in sender-only mode; its failure is ignored.
				sbCommand.Append(ConstantsInternal.PersonalisationRightsPart20 + sCATDevAccount + ConstantsExternal.SingleQueteChar);
				try
				{
					OleDbHelper.ExecuteNonQuery(sRepositoryConnectionString, CommandType.Text, sbCommand.ToString());
				}
				catch {}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
        }

        /// <summary>
        /// Rebuilds the connection string with the password
        /// replaced by the DefaultConnectionPassword parameter's one (by default the built-in one).
        /// </summary>
        private static string parseConnectionString(string sRepositoryConnectionString)
        {
			string sParsedConnectionString, sSemiColon, sEquals;
			char[] delimStr;
			char[] delimStr2;

			string[] rConnectionString;
            try
            {
				// Rebuilds the string segment by segment, keeping each key's original text and
				// replacing only the value of the password key.
				sParsedConnectionString = "";
				sSemiColon = ConstantsRuntime.SemiColon;
				delimStr = sSemiColon.ToCharArray();
				sEquals = ConstantsRuntime.EqualsSign;
				delimStr2 = sEquals.ToCharArray();

				// Example: the segments K1=v1 and Password=p rebuild as K1=v1 and
				// Password=configured value, each followed by SemiColon.
				rConnectionString = sRepositoryConnectionString.Split(delimStr);
		        
				for (int i=0;i<(rConnectionString).Length;i++) 
				{ 
					string addParams = rConnectionString.GetValue(i).ToString();
					string[] rParams = addParams.Split(delimStr2);

					// Segments that do not split into exactly two parts are dropped: the empty
					// segment after a trailing SemiColon, and any value that itself contains
					// EqualsSign.
					if (rParams.Length == 2)
					{             
						string sParam = rParams.GetValue(0).ToString();
						string sParamUpper = sParam.ToString().ToUpper().Trim();
						string sValue = rParams.GetValue(1).ToString();
                        
						// The key is upper-cased and trimmed only for this test, so the Password
						// constant must be uppercase to match.
						if (sParamUpper.Equals(ConstantsInternal.Password))
						{
							sValue = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConstantsInternal.DefaultConnectionPasswordKey, ConstantsInternal.DefaultConnectionPassword);
						}
						sParsedConnectionString = sParsedConnectionString + sParam + sEquals + sValue + sSemiColon;
					}
				}
				
				return sParsedConnectionString;

			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				// On failure the exception is published and an empty string is returned instead of
				// being rethrown.
				return "";
			}
        }

		/// <summary>
		/// Returns the escaped value in quotes, or the null literal
		/// when the value is empty.
		/// </summary>
		private static String QuoteSQLValue(String sValue)
		{
			String sQuoted = "";
			// A null or empty value becomes the NullValue literal, unquoted. Any other value is
			// wrapped in SingleQueteChar, with each SingleQueteChar inside it replaced by
			// DoubleQueteChar.
			if (sValue == null || sValue == "")
			{
				sQuoted = ConstantsInternal.NullValue;
			}
			else
			{
				sQuoted = ConstantsExternal.SingleQueteChar + MakeValueSQLSafe(sValue) + ConstantsExternal.SingleQueteChar;
			}
			return sQuoted;
		}


		private static String MakeValueSQLSafe(Object oValue)
		{
			// Converts the object to text first, so a null argument throws; QuoteSQLValue passes a
			// String, which selects the String overload instead.
			String sValue = oValue.ToString();
			return sValue.Replace(ConstantsExternal.SingleQueteChar,ConstantsExternal.DoubleQueteChar);
		}

		private static String MakeValueSQLSafe(String sValue)
		{
			return sValue.Replace(ConstantsExternal.SingleQueteChar,ConstantsExternal.DoubleQueteChar);
		}


		/// <summary>
		/// Local wrapper for escaping DateTime data types
		/// before they get inserted into a database.
		/// </summary>
		private static String MakeValueSQLSafe(DateTime dtDateTime)
		{
			// Only formats the date with ODBCDateFormat; no characters are replaced.
			return dtDateTime.ToString(ConstantsExternal.ODBCDateFormat);
		}

		/// <summary>
		/// Local wrapper for escaping DateTime data types
		/// before they get inserted into a database.
		/// </summary>
		private static String EscapeCATDateFormat(DateTime dtDateTime)
		{
			// Uses the same format as FormatCATDateTime.
			return dtDateTime.ToString(ConstantsRuntime.CATDateFormat);
		}

		/// <summary>
		/// Converts the incoming date-time string into an escaped date-time value.
		/// </summary>
		/// <param name="sInputDateTime">input date time string in the barcode
		/// date format or another recognizable format</param>
		/// <returns>An escaped date time value</returns>
		private static String FindCATEscapedDateFormat(String sInputDateTime)
		{
			try
			{
				// The exact parse uses the current culture because the provider is null. If it
				// fails, DateTime.Parse tries general formats, and if that also fails its
				// FormatException leaves the method from inside the catch.
				DateTime dtIncomingDate = DateTime.ParseExact(sInputDateTime,ConstantsRuntime.BarcodeDateFormat,null);
				return EscapeCATDateFormat(dtIncomingDate);
			}
			catch
			{
				// Incoming datetime format was not the fully supported
				// short barcode datetimeformat, but another, hopefully
				// recognizable format
				DateTime df = DateTime.Parse(sInputDateTime);
				return EscapeCATDateFormat(df);
			}
		}

		/// <summary>
		/// Local wrapper for escaping DateTime data types
		/// before they get inserted into a database.
		/// </summary>
		private static String FormatCATDateTime(DateTime dtDateTime)
		{
			// Produces the same text as EscapeCATDateFormat.
			return dtDateTime.ToString(ConstantsRuntime.CATDateFormat);
		}

		#endregion

        #region Encryption Region

        //Encrypts a string, returning the
        //encrypted string as a base64 encoded
        //    Key and IV are assumed to be 256 and 128 bit
        //respectively.    Whitespace is not trimmed.
        public static string EncryptConnectionString(string ConnectionString,
                                                     byte[] bKey, byte[] bIv)
        {
            // The first, inner layer uses the caller's key and IV, and its base64 output is
            // encrypted again below with the resource key. DecryptConnectionString must remove the
            // layers in reverse order.
            string EncryptedConnection = EncryptString(ConnectionString, bKey, bIv);
            byte[] bNewKey;
            byte[] bNewIV;
            int[] Arr256;
            int[] Arr128;

            // The key material comes from the News16 image in the MainForm resources, encoded as
            // GIF. Changing that image, its resource name or the encoding changes the key, and
            // values encrypted earlier can no longer be decrypted.
            System.Resources.ResourceManager resourceManager = new System.Resources.ResourceManager(typeof(MainForm));
            Bitmap fontBitMap = (Bitmap)(resourceManager.GetObject(ConstantsRuntime.News16));

		    MemoryStream fontBufMem = new MemoryStream();
			fontBitMap.Save(fontBufMem,ImageFormat.Gif);            

            GetHiddenImageArrays(out Arr256,out Arr128);

            // GetBuffer returns the stream's internal buffer, which can be longer than the written
            // data; every position picked below must fall within the encoded image.
            byte[] fontBytes = fontBufMem.GetBuffer();

            // The array lengths fix the sizes: 32 bytes of key and 16 bytes of IV.
            bNewKey = new byte[Arr256.Length];
            bNewIV = new byte[Arr128.Length];
            for (int i = 0; i < Arr256.Length; i++)
            {
                bNewKey.SetValue(fontBytes[Arr256[i]] , i);
            }
            for (int i = 0; i < Arr128.Length; i++)
            {
                bNewIV.SetValue(fontBytes[Arr128[i]] , i);
            }

            EncryptedConnection = EncryptString(EncryptedConnection, bNewKey,
                                                          bNewIV);
            return EncryptedConnection;
        }

        /// <summary>
        /// Uses the RijndaelManaged defaults: a 128-bit block, CBC mode and PKCS7 padding. The key
        /// must be a valid Rijndael key length and the IV 16 bytes. For example, 10 characters
        /// become 20 UTF-16 bytes, are padded to 32 bytes and encode to 44 base64 characters.
        /// </summary>
        internal static string EncryptString(string ConnectionString,
                                                     byte[] bKey, byte[] bIv)
        {
            //Create an encryption object
            RijndaelManaged rijndael = new RijndaelManaged();

            //Put string into byte array
            byte[] bValue = Encoding.Unicode.GetBytes(ConnectionString);

            //Get a encryption object
            ICryptoTransform encTransform = rijndael.CreateEncryptor(bKey, bIv);

            //Pump data in memory buffer
            MemoryStream wrapStream = new MemoryStream();
            //And get crypto object using it
            CryptoStream encStream = new CryptoStream(wrapStream,
                                                      encTransform,
                                                      CryptoStreamMode.Write);
            encStream.Write(bValue, 0, bValue.Length);
            // FlushFinalBlock writes the last padded block; reading wrapStream before it would
            // lose that block.
            encStream.FlushFinalBlock();

            // The bytes are copied out before the streams are closed.
            byte[] encrypted = wrapStream.ToArray();
            //Clean up
            wrapStream.Close();
            encStream.Close();

            //Convert to base64
            string encbase64Value = Convert.ToBase64String(encrypted);
            return encbase64Value;
        }

        /// <summary>
        /// Decrypts a string which was encrypted with the
        /// EncryptConnectionString method.
        /// Key and IV are assumed to be 256 and 128 bit
        /// respectively.  Whitespace is not trimmed.
        /// </summary>
        public static string DecryptConnectionString(string ConnectionString,
                                                     byte[] bKey, byte[] bIv)
        {
            // Takes the output of EncryptConnectionString, which has two layers of base64
            // ciphertext.
            string DecryptedConnection = ConnectionString;
            byte[] bNewKey;
            byte[] bNewIV;
            int[] Arr256;
            int[] Arr128;

            System.Resources.ResourceManager resourceManager = new System.Resources.ResourceManager(typeof(MainForm));
            Bitmap fontBitMap = (Bitmap)(resourceManager.GetObject(ConstantsRuntime.News16));

		    MemoryStream fontBufMem = new MemoryStream();
			fontBitMap.Save(fontBufMem,ImageFormat.Gif);            

            GetHiddenImageArrays(out Arr256,out Arr128);

            byte[] fontBytes = fontBufMem.GetBuffer();

            bNewKey = new byte[Arr256.Length];
            bNewIV = new byte[Arr128.Length];

            for (int i = 0; i < Arr256.Length; i++)
            {
                bNewKey.SetValue(fontBytes[Arr256[i]] , i);
            }
            for (int i = 0; i < Arr128.Length; i++)
            {
                bNewIV.SetValue(fontBytes[Arr128[i]] , i);
            }
            // The outer layer, made with the resource key, is removed first. Its result is the
            // base64 text that the caller's key and IV then decrypt.
            DecryptedConnection = DecryptString(DecryptedConnection, bNewKey,
                                                          bNewIV);
            DecryptedConnection = DecryptString(DecryptedConnection, bKey,
                                                          bIv);

            return DecryptedConnection;
        }

        /// <summary>
        /// Accepts only valid base64, otherwise Convert throws FormatException. A wrong key or IV
        /// usually fails with a padding error.
        /// </summary>
        internal static string DecryptString(string ConnectionString,
                                                     byte[] bKey, byte[] bIv)
        {
            //Create an encryption object
            RijndaelManaged rijndael = new RijndaelManaged();

            //Convert from base64 to binary
            byte[] bEncrypted = Convert.FromBase64String(ConnectionString);
            //Create uncrypted stream
            ICryptoTransform encTransform = rijndael.CreateDecryptor(bKey, bIv);
            MemoryStream fromEncrypt = new MemoryStream(bEncrypted);

            //Read as encrypted stream
            CryptoStream encStream = new CryptoStream(fromEncrypt, encTransform,
                                                      CryptoStreamMode.Read);

            // A buffer the size of the ciphertext is large enough because decryption only removes
            // padding; iLen bounds the Unicode decode.
            byte[] bOut = new byte[bEncrypted.Length];
            int iLen = encStream.Read(bOut, 0, bOut.Length);

            fromEncrypt.Close();
            encStream.Close();

            string strReturn = Encoding.Unicode.GetString(bOut, 0, iLen);
            return strReturn;
        }

        /// <summary>
        /// Writes a fresh random key and IV each time. Files already at those paths are replaced,
        /// so data encrypted with the old files cannot be decrypted with the new ones.
        /// </summary>
        public static void CreateKeyFiles(string FullPath,
                                          string KeyFileName,
                                          string IVFileName)
        {
            byte[] bufKey;
            byte[] bufIV;

            // Get the key filename path
            string strKeyFileName = System.IO.Path.Combine(FullPath,
                                                           KeyFileName);
            string strIVFileName = System.IO.Path.Combine(FullPath,
                                                          IVFileName);

            // The key and IV are generated before the directory and files are touched.
            SetKeyFile(out bufKey,out bufIV);

            if (!(System.IO.Directory.Exists(FullPath)))
            {
                System.IO.Directory.CreateDirectory(FullPath);
            }

            if (System.IO.File.Exists(strKeyFileName))
            {
                // Existing files are deleted first because FileMode.CreateNew throws when the file
                // already exists.
                System.IO.File.Delete(strKeyFileName);
            }

            System.IO.FileStream fsKeyFile = new System.IO.FileStream(strKeyFileName,
                                                                       System.IO.FileMode.CreateNew);
            fsKeyFile.Write(bufKey,0,bufKey.Length);
            fsKeyFile.Flush();
            fsKeyFile.Close();

            if (System.IO.File.Exists(strIVFileName))
            {
                System.IO.File.Delete(strIVFileName);
            }

            System.IO.FileStream fsIVFile = new System.IO.FileStream(strIVFileName,
                                                                      System.IO.FileMode.CreateNew);
            fsIVFile.Write(bufIV,0,bufIV.Length);
            fsIVFile.Flush();
            fsIVFile.Close();
        }

        /// <summary>
        /// RijndaelManaged defaults to a 256-bit key and a 128-bit block, so this yields 32 and 16
        /// bytes, the sizes ReadKeyFile and ReadIVFile expect.
        /// </summary>
        private static void SetKeyFile(out byte[] bufKey,out byte[] bufIV)
        {
            RijndaelManaged rijndael = new RijndaelManaged();

            rijndael.GenerateKey();
            rijndael.GenerateIV();

            bufKey = rijndael.Key;
            bufIV = rijndael.IV;
        }

        /// <summary>
        /// Reads up to 32 bytes into a fresh buffer. Any failure to open or read returns null
        /// instead of throwing, so callers must check for null.
        /// </summary>
        public static byte[] ReadKeyFile(string FullPath,string KeyFileName)
        {
            string strKeyFileName = System.IO.Path.Combine(FullPath, KeyFileName);
            byte[] bufKey = new byte[32];

            try
            {
                System.IO.FileStream fsKeyFile = new System.IO.FileStream(strKeyFileName,
                                                                          System.IO.FileMode.Open);
                fsKeyFile.Read(bufKey, 0, 32);
                fsKeyFile.Close();
            }
            catch
            {
                return null;
            }
            return bufKey;
        }

        /// <summary>
        /// Same pattern as ReadKeyFile, with a 16-byte IV; any failure returns null.
        /// </summary>
        public static byte[] ReadIVFile(string FullPath, string IVFileName)
        {
            string strIVFileName = System.IO.Path.Combine(FullPath, IVFileName);
            byte[] bufIV = new byte[16];
            try
            {
                System.IO.FileStream fsIVFile = new System.IO.FileStream(strIVFileName,
                                                                         System.IO.FileMode.Open);
                fsIVFile.Read(bufIV, 0, 16);
                fsIVFile.Close();
            }
            catch
            {
                return null;
            }

            return bufIV;
        }

        /// <summary>
        /// Lists the image-buffer positions used for the key and IV. All four resource-key routines
        /// call it, so editing either array changes every derived key.
        /// </summary>
        private static void GetHiddenImageArrays(out int[] Arr256, out int[] Arr128)
        {
            Arr256 = new int[] {0, 1, 2, 3, 4,
                                 5, 6, 7, 8, 9,
                                 10, 11, 12, 13, 14,
                                 15, 16, 17, 18, 19,
                                 20, 21, 22, 23, 24,
                                 25, 26, 27, 28, 29,
                                 30, 31};
            Arr128 = new int[] {0, 1, 2, 3, 4,
                                5, 6, 7, 8, 9,
                                10, 11, 12, 13, 14, 15};
        }
        #endregion 

        #region Encrypt Catdatabase
        /// <summary>
        /// Removes one layer encrypted with the resource key, the counterpart of
        /// EncryptCATConnectionString. Its output cannot be read by the two-layer
        /// DecryptConnectionString, or the other way round.
        /// </summary>
        public static string DecryptCATConnectionString(string InputText)
        {
            byte[] bNewKey;
            byte[] bNewIV;
            int[] Arr256;
            int[] Arr128;

            System.Resources.ResourceManager resourceManager = new System.Resources.ResourceManager(typeof(MainForm));
            Bitmap fontBitMap = (Bitmap)(resourceManager.GetObject(ConstantsRuntime.News16));

		    MemoryStream fontBufMem = new MemoryStream();
			fontBitMap.Save(fontBufMem, ImageFormat.Gif);

            GetHiddenImageArrays(out Arr256, out Arr128);

            byte[] fontBytes = fontBufMem.GetBuffer();

            bNewKey = new byte[Arr256.Length];
            bNewIV = new byte[Arr128.Length];
            for (int i = 0; i < Arr256.Length; i++)
            {
                bNewKey.SetValue(fontBytes[Arr256[i]], i);
            }
            for (int i = 0; i < Arr128.Length; i++)
            {
                bNewIV.SetValue(fontBytes[Arr128[i]], i);
            }

            // No caller key is involved, so the resource image alone determines the plaintext.
            string sReturnText = DecryptString(InputText, bNewKey,
                                                         bNewIV);

           return sReturnText;
        
        }
        /// <summary>
        /// Encrypts once with the resource-derived key; GetCATAccount reads values in this form
        /// back through DecryptCATConnectionString.
        /// </summary>
        public static string EncryptCATConnectionString(string InputText)
        {
            byte[] bNewKey;
            byte[] bNewIV;
            int[] Arr256;
            int[] Arr128;

            System.Resources.ResourceManager resourceManager = new System.Resources.ResourceManager(typeof(MainForm));
            Bitmap fontBitMap = (Bitmap)(resourceManager.GetObject(ConstantsRuntime.News16));

		    MemoryStream fontBufMem = new MemoryStream();
			fontBitMap.Save(fontBufMem,ImageFormat.Gif);            

            GetHiddenImageArrays(out Arr256,out Arr128);

            byte[] fontBytes = fontBufMem.GetBuffer();

            bNewKey = new byte[Arr256.Length];
            bNewIV = new byte[Arr128.Length];
            for (int i = 0; i < Arr256.Length; i++)
            {
                bNewKey.SetValue(fontBytes[Arr256[i]] , i);
            }
            for (int i = 0; i < Arr128.Length; i++)
            {
                bNewIV.SetValue(fontBytes[Arr128[i]] , i);
            }

            string sReturnText = EncryptString(InputText, bNewKey,
                                                          bNewIV);

            return sReturnText;
        }
        #endregion
    }
}
