using System;
using Fenravia.InventorToolkit.Base;
using Fenravia.InventorToolkit.iLogic.Properties;
using Inventor;

public class GenerateiLogicPartsCommand : CustomCommand
{
    // The command generates every member by the values of its factory's key parameters, not by part number.
    private const bool byPartNumberID = false;

    public GenerateiLogicPartsCommand(string cmdClientID, int appLevel, Inventor.Application inventorApp)
    {
        //icon resources
        cmdStdIcon = Resources.ico16Gen;
        cmdLargeIcon = Resources.ico32Gen;

        //a place to store any optional information that may be required later in a local help file.
        helpbookmark = "iLogic Factory Help";

        base.CreateButton(2, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType,
                            cmdClientID, "This will generate a child file for each member of this assembly that is flagged as an iLogic factory.", "This will generate a child file for each member of this assembly that is flagged as an iLogic factory.",
                            cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText, false);
    }

    protected override void ButtonDefinition_OnExecute(NameValueMap context)
    {
        if (base.Level())
        {
            if (m_commandIsRunning)
            {
                StopCommand();
            }


            ExecuteCommand();
        }

    }

    public override void ExecuteCommand()
    {
        Document oDoc = (Document)m_application.ActiveEditObject;
        var rawActiveDoc = Fenravia.Common.InventorUtils.CommonInventor.GetRealActiveDoc(m_application, oDoc);
        if (rawActiveDoc == null || rawActiveDoc.DocumentType != DocumentTypeEnum.kAssemblyDocumentObject)
        {
            System.Windows.Forms.MessageBox.Show("Please open/activate an assembly document to run this command", "Invalid",
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
            return;
        }

        Inventor._Document oInvDoc = (Inventor._Document)rawActiveDoc;
        Inventor.Transaction aTrans = m_application.TransactionManager.StartTransaction(oInvDoc, cmdDisplayName);

        if (Gen((AssemblyDocument)rawActiveDoc))
        {
            try
            {
                System.Windows.Forms.MessageBox.Show("Generated iLogic Factory members", "Generate iLogic members",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                aTrans.End();
            }
            catch { }
        }
        else aTrans.Abort();
    }

    /// <summary>
    /// This function Generates each Member of the iLogic Factory Assembly
    /// Replacing the occurence with the new part file.
    /// </summary>
    /// <param name="oAssDoc">Active Assembly Document</param>
    /// <returns></returns>
    private bool Gen(AssemblyDocument oAssDoc)
    {
        //simply generate the iLogic Child members
        bool rtn = false;
        try
        {
            rtn = ReplaceiLogicOccurrence(oAssDoc, byPartNumberID);
        }
        catch (Exception ex)
        {
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            rtn = false;
        }

        return rtn;
    }

    /// <summary>
    /// Recursive function to replace all iLogic Factories in Assembly and within any subassembly they are in.
    /// </summary>
    /// <param name="oAssDoc">Assemply Document to Replace occurrences from</param>
    /// <returns>True on Finish</returns>
    private bool ReplaceiLogicOccurrence(AssemblyDocument oAssDoc, bool byPartNumber, bool selfcalled = false)
    {
        //first walk all occurrences and replace as needed.
        foreach (Inventor.ComponentOccurrence oCompOcc in oAssDoc.ComponentDefinition.Occurrences)
        {
            try
            {
                Document oDoc = (Document)oCompOcc.Definition.Document;
                var oILogic = new ILogicFactory(oDoc, m_application);

                //check if occ is asembly and recursively call this function
                if (oDoc.DocumentType.Equals(DocumentTypeEnum.kAssemblyDocumentObject))
                {
                    ReplaceiLogicOccurrence((AssemblyDocument)oDoc, byPartNumber, true);
                }

                if (oILogic.IsIlogicFactory)
                {
                    //we have a ilogic part here.
                    string sFullName = oILogic.GenerateMember(false, byPartNumber);
                    if (sFullName != null)
                    {
                        if (sFullName != oDoc.FullFileName)
                        {
                            //we have new child created... replace

                            oCompOcc.Replace(sFullName, false);
                        }
                    }
                }
            }
            catch { }
        }


        //second, save as and open up new assembly from factory if we called this as a stand alone. do not save if simply calling this recursively.
        if (!selfcalled)
        {
            var oILogic = new ILogicFactory(oAssDoc, m_application);
            if (oILogic.IsIlogicFactory)
            {
                try
                {
                    string assFileName = oILogic.GenerateMember(true, byPartNumber);
                    if (assFileName != null)
                    {
                        //save as, then open up created document.
                        m_application.Documents.Open(assFileName, true);
                        oAssDoc.Close(true);
                    }
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }


        return true;
    }
}
