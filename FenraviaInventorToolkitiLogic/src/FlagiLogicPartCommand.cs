/*
 * Adds a ribbon button that checks the active edit target and calls ILogicFactory.Flag on it
 * inside one Inventor transaction. That target must resolve to a saved part or assembly. The
 * transaction is committed when Flag returns true and aborted otherwise, so a failed flag rolls
 * back whatever Flag changed. An unsaved document gets a save prompt instead, and any other
 * document type gets a warning.
 */
using System;
using Fenravia.Common.InventorUtils;
using Inventor;
using Fenravia.InventorToolkit.Base;
using Fenravia.InventorToolkit.iLogic.Properties;


public class FlagiLogicPartCommand : CustomCommand
{
    public FlagiLogicPartCommand(string cmdClientID, int appLevel, Inventor.Application inventorApp)
    {
        //icon resources
        cmdStdIcon = Resources.ico16Flag;
        cmdLargeIcon = Resources.ico32Flag;

        //a place to store any optional information that may be required later in a local help file.
        helpbookmark = "iLogic Factory Help";

        // The button is registered as a non-shape-edit command with its text always shown.
        // cmdDisplayName, cmdInternalName, cmdDescription and cmdTooltip are not set in this
        // constructor, so they must already hold values from the base class.
        base.CreateButton(2, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kNonShapeEditCmdType,
                            cmdClientID, cmdDescription, cmdTooltip,
                            cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText, false);
    }


    protected override void ButtonDefinition_OnExecute(NameValueMap context)
    {
        if (base.Level())
        {
            // A run already in progress is stopped first, so pressing the button again restarts
            // the command rather than overlapping it.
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
        var rawActiveDoc = CommonInventor.GetRealActiveDoc(m_application, oDoc);
        if (rawActiveDoc == null || (rawActiveDoc.DocumentType != DocumentTypeEnum.kAssemblyDocumentObject && rawActiveDoc.DocumentType != DocumentTypeEnum.kPartDocumentObject))
        {
            System.Windows.Forms.MessageBox.Show("Please open/activate an assembly or part document to run this command", "Invalid",
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
            return;
        }

        // A document that has never been saved has an empty FullFileName, so it skips the
        // transaction and falls through to the save prompt below.
        if (rawActiveDoc.FullFileName != "")
        {
            Inventor._Document oInvDoc = (Inventor._Document)rawActiveDoc;
            Inventor.Transaction aTrans = m_application.TransactionManager.StartTransaction(oInvDoc, cmdDisplayName);

            ILogicFactory ilf = new ILogicFactory(rawActiveDoc, m_application);

            if (ilf.Flag())
                aTrans.End();
            else
                aTrans.Abort();

            return;
        }
        System.Windows.Forms.MessageBox.Show("File Must Be Saved First", cmdDisplayName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
    }
}
