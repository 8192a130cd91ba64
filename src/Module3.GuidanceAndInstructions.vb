' Generates fixed HTML help fragments: notes for the feature ranking tool, whole-farm parameter
' instructions, create-file wizard steps and a getting-started list. Each public Sub takes a
' writer and emits headings, paragraphs and lists through successive WriteLine calls, so the
' markup comes out in the order the calls run. The Subs share no state and can be called in any
' order or combination. The caller owns the writer and any surrounding document markup. Glossary
' links come from definition_link, which is called with a label and a small number, and the text
' it returns is concatenated straight into the markup.
Imports System.Reflection
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO

Partial Module Module3
    ''' <summary>
    ''' The writer parameter has no type, so it is Object and each WriteLine is resolved by late
    ''' binding at run time. An object with no WriteLine that takes one string fails at the first
    ''' call, not at compile time. The output is a heading, an intro paragraph, a three-item
    ''' criteria list, a second paragraph and a four-item options list.
    ''' </summary>
    Public Sub ranking_guidance_html(ByVal writer)
        writer.WriteLine("<h1>Guidance notes</h1>")
        ' t is an Object used as a string buffer, and &= on it concatenates the strings at run
        ' time. Each sentence ends with a space so the appended pieces do not run together.
        Dim t As Object = ""
        t &= "The new feature ranking and creation tool is designed to provide a flexible means of identifying features that could be implemented on your farm. "
        t &= "This is done by using criteria as a basis for selecting features These criteria include: "
        writer.WriteLine("<p>" & t & "</p>")

        ' Every <li> written before the matching </ul> below falls inside this list. Any item
        ' added to it has to go between the two.
        writer.WriteLine("<ul>")
        ' t is reset before each item so no text from the previous item carries over.
        t = ""
        t &= "Default (top-level): "
        t &= "These are top-level impact categories used in the software (i.e. ecosystem services, biodiversity and management). "
        ' The href is unquoted, which HTML accepts because the value has no spaces. The text is
        ' written without HTML encoding, so a <, > or & added to any of these sentences would be
        ' read as markup.
        t &= "You can also add additional top-level criteria of land taken out of production and the feature diversity index, in the <a href=settings.sss>options and settings</a> of the software. "
        writer.WriteLine("<li>" & t & "</li>")

        ' Assigning t directly has the same effect as clearing it and then appending, as the other
        ' blocks do.
        t = "Auto-select: "
        t &= "The software will select the 5 impact categories (sub-cateories within the top-level impact categories) that have the lowest impact score based on the existing features on the farm. "
        t &= "The idea here is that features selected using these criteria will help improve the impact of the farm in relation to these low scoring areas. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Custom: "
        t &= "This option gives you complete freedom to select any criteria as a basis for selecting new features. "
        t &= "You can search through the sub-impact categories for ecosystem services, biodiversity and management and select those categories that you would like to use as criteria. "
        t &= "The software will then identify features that will result in the best impact for this criteria indvidually and overall. "
        t &= "Note, the more criteria you select the more time it will take to run the ranking routine, so please bear this in mind when selecting multiple criteria. "
        writer.WriteLine("<li>" & t & "</li>")

        writer.WriteLine("</ul>")

        t = ""
        t &= "There are some additional options that you can select for the ranking tool. These are: "
        writer.WriteLine("<p>" & t & "</p>")
        ' This second list holds four option items, each built with the same pattern of resetting,
        ' appending and writing.
        writer.WriteLine("<ul>")

        t = ""
        t &= "Show SOLVAVO features only: "
        t &= "This will only rank/show new features that are eligible for SOLVAVO in the Member State in which your farm is located. "
        writer.WriteLine("<li>" & t & "</li>")

        t = ""
        t &= "Refine using whole farm data: "
        t &= "This will refine ranking calculations using any whole farm parameters that have been selected. "
        t &= "This should result in features that are more suited to your location appearing higher up the rankings. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Show overall ranking only: "
        t &= "When two or more criteria have been selected, the ranking results will show the rankings for each criteria selected and an overall ranking. "
        t &= "If you would like to see the overall ranking only (e.g. to simply the results) then select this option. "
        writer.WriteLine("<li>" & t & "</li>")

        ' The closing item explains the best, worst and average choice in impact scoring. The
        ' wizard text below covers the same choice.
        t = "Rank by best, average or worst case: "
        t &= "When the software assesses each feature to determine its ranking, even with the option to 'Refine using whole farm data' switched on there will be some parameters that are unknown for some features. "
        t &= "In these instances a range of potential impact values will exist. "
        t &= "You therefore need to select which value you would like to use to rank the features. "
        t &= "Base case will use the most positive impact values; Worst case the most negative values; and Average case is the average between Best and Worst case. "
        writer.WriteLine("<li>" & t & "</li>")

        writer.WriteLine("</ul>")
    End Sub
    ''' <summary>
    ''' Writes one heading and one paragraph. The writer is late bound in the same way as above.
    ''' </summary>
    Public Sub wiz_wf_instructions_html(ByVal writer)
        writer.WriteLine("<h1>Whole farm parameters</h1>")
        Dim t As Object = ""
        t &= "Some of the parameters listed in the table above may be applicable to the whole farm. "
        t &= "If so, please select a value for the parameter. "
        t &= "To do this, either double click or type in the 'Value' columns, and then select an option from the drop down list. "
        t &= "If the parameter does not apply to the whole farm, then leave it blank. "
        t &= "To clear any selections, select the cell and press the 'Delete' button on your keyboard. "
        writer.WriteLine("<p>" & t & "</p>")
    End Sub
    ''' <summary>
    ''' Writes a heading, then an ordered list of seven wizard fields under class s2, then a closing
    ''' paragraph under class s1. The class values are single unquoted tokens, so they parse as
    ''' class names.
    ''' </summary>
    Public Sub wiz_instructions_html(ByVal writer)
        writer.WriteLine("<h1>Create file wizard instructions</h1>")
        writer.WriteLine("<ol class=s2>")

        writer.WriteLine("<li>File: Select a file name: click on the 'Browse...' button and select a folder and enter a name to which to save the file to.</li>")

        ' definition_link is called with a label and a number. Across this module each label is
        ' always paired with the same number: arable area with 1, features and land and features
        ' with 2, SOLVAVO Elements with 3 and Impact icons with 4. New calls should keep that
        ' pairing.
        writer.WriteLine("<li>Arable area (ha): Enter the " & definition_link("arable area", 1) & " of the farm in hectares. This will be used to calculate the 5% SOLVAVO target for the farm.</li>")

        writer.WriteLine("<li>Member State: Select the Member State (country) in which the farm is located (or accept the default setting).</li>")

        writer.WriteLine("<li>SOLVAVO Year: Select the rules to be used for the SOLVAVO assessment by selecting the SOLVAVO year. Note: for a current assessment ensure you select the latest year.</li>")

        ' Three pieces are joined here: literal text, two definition_link results and more literal
        ' text. The result is written as one list item.
        writer.WriteLine("<li>Lists: Select the lists to be displayed (or accept the default setting). The 'Full' list will show all SOLVAVO elements, related features and species, the 'Restricted' list will the limit the lists to those " & definition_link("SOLVAVO Elements", 3) & ", " & definition_link("features", 2) & " and species that have been selected in the Member State. Note: This setting can be changed after creating the file.</li>")

        writer.WriteLine("<li>Level of detail: Select the level of detail/data you wish to enter. 'Basic' will restrict the display to only those data items required to undertake the SOLVAVO calculation. 'Advanced' will show more data items that are used to assess the impact of the SOLVAVO elements (the more detail entered, the more accurate the impact assessment). Note: This setting can be changed after creating the file.</li>")

        writer.WriteLine("<li>Impact scoring: In the event that a 'Basic' level of detail is selected (or not all data are entered in an 'Advanced' setting) a potential range of impacts is possible (accounting for gaps in data). In order to calculate a single impact score to be displayed, a single value needs to be used. The value to be used can be set here: i.e. calculated using Worst, Best or Average case data.</li>")

        writer.WriteLine("<li>Grouping: When creating " & definition_link("land and features", 2) & " on the farm (in the Land and Feature Manager) you can choose to group them. This file creation wizard can set up the initial grouping using the options presented here, i.e. a 'Single' group or grouped by 'feature type'. Groupings can be amended later if necessary.</li>")

        writer.WriteLine("</ol>")

        ' The paragraph follows the closing </ol>, so it appears below the numbered steps.
        writer.WriteLine("<p class=s1>When complete, click on the 'Next' button and then enter the number of each type of feature that exists on the farm (note: you can add more later in the Land and Feature Manager).</p>")
    End Sub
    ''' <summary>
    ''' The heading is put inside a paragraph of class s1, then an ordered list of nine steps
    ''' follows, and after it two more s1 paragraphs.
    ''' </summary>
    Public Sub getting_started_html(ByVal writer)
        Dim t As Object = "<h2>Getting started:</h2> "
        writer.WriteLine("<p class=s1>" & t & "</p>")
        writer.WriteLine("<ol>")

        ' Inside a VB string literal each doubled quote produces one quote character, so the
        ' output reads href="nnn". The href values here are short tokens, and they are written
        ' exactly as given.
        t = "Firstly, create a <a href=""nnn"">new file</a> (or use the <a href=""www"">new file creation wizard</a>); or <a href=""ooo"">open</a> an existing file. "
        writer.WriteLine("<li>" & t & "</li>")

        ' The same definition_link number pairs are used here as in the wizard text.
        t = "Then open the the <a href=""lll"">land and feature manager</a> and add some groups and " & definition_link("features", 2) & ". "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Then open the <a href=""aaa"">assessment screen</a>: your " & definition_link("land and features", 2) & " will be listed on the left and " & definition_link("SOLVAVO Elements", 3) & " relevant to your country will be listed on the right. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Enter the " & definition_link("arable area", 1) & "  of the farm (in hectares) at the top of the screen. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "You can then create combinations of " & definition_link("land and features", 2) & " and " & definition_link("SOLVAVO Elements", 3) & ". "
        writer.WriteLine("<li>" & t & "</li>")

        ' This item continues the previous step, so the two should stay next to each other in the
        ' list.
        t = "This can be done in multiple ways (i) by dragging and dropping from the lists into the grid in the centre; (ii) selecting a row on the grid and double clicking on land/feature (or group) or SOLVAVO element; (iii) clicking on the Add button on the respective tool bar. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Progress towards the 5% target is shown below the grid, along with any alerts for issues with the SOLVAVO assessment. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Suggested options for EFAs are also shown on the second tab, with access to the new feature ranking and creation tool which helps select features that will address specific impacts/issues. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Reports can be constructed using the <a href=""rrr"">report builder</a>. The report builder provides tools to create reports, further analysis of impacts and facilities to export data. " & definition_link("Impact icons", 4) & " are used to communicate the potential impact of land and features on ecosystem services, biodiversity and management. "
        writer.WriteLine("<li>" & t & "</li>")

        ' Chr(34) produces the same double quote that doubled quotes produce elsewhere, so the
        ' output reads href="eee".
        t = "Finally, you can explore information about " & definition_link("SOLVAVO Elements", 3) & " in the <a href=" & Chr(34) & "eee" & Chr(34) & ">SOLVAVO explorer</a>. "
        ' The second sentence is appended to t so that both sentences go into one list item.
        t &= "Simply select an SOLVAVO element on the left to view the information (you can view information for different countries by selecting the relevant flag in the bottom left of the screen). "
        writer.WriteLine("<li>" & t & "</li>")
        writer.WriteLine("</ol>")

        t = "For further help, annotated video demonstrations of the software are available in the <a href=""sme"">'Show Me' Help Centre</a>. "
        writer.WriteLine("<p class=s1>" & t & "</p>")

        ' Written last, so the link with href ggg comes at the very end of the fragment.
        t = "(<a href=""ggg"">hide this text</a>)"
        writer.WriteLine("<p class=s1>" & t & "</p>")
    End Sub
End Module
