''' <summary>
''' A license-agreement window: loading the form fills a text box with the full agreement text and
''' moves focus to Button3, and clicking Button1 records the user's acceptance through a cRegistry2
''' instance before closing the window. The form's only state is that one cReg object, created with
''' the form and used only in the Button1 handler. The acceptance fields are set on cReg in a fixed
''' order (section key, then value key, then value). Closing the window any other way leaves cReg
''' untouched, so within this class only Button1 records anything.
''' </summary>
Public Class EndUser
    ''' <summary>
    ''' Field-level Dim is Private. Each EndUser form gets its own cRegistry2 instance, built when
    ''' the form object is constructed rather than when it loads. Button1_Click is the only code
    ''' here that reads or changes it.
    ''' </summary>
    Dim cReg As New cRegistry2
    ''' <summary>
    ''' Runs once, when the form raises Load before it is first shown. It sets the agreement text
    ''' and the initial focus, so both are in place by the time the user sees the window.
    ''' </summary>
    Private Sub EndUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The whole agreement is one statement: string literals joined with & and split over
        ' physical lines with the " _" continuation. Any paragraph added or removed must keep the
        ' trailing " & _" on every line but the last, or the statement breaks. Chr(13) & Chr(10)
        ' is a carriage return plus line feed, which a multiline TextBox shows as a line break.
        ' One pair ends a line. Two pairs in a row leave a blank line, which is how headings and
        ' numbered sections are spaced apart. The assignment replaces whatever text the designer
        ' gave TextBox1, and it does so on every load.
        Me.TextBox1.Text = _
        "NOTICE: We are willing to license software (NetworkGazer) to you only on the condition that you accept all of the terms " & _
        "contained in this license agreement. Your installation and use of the software constitutes your acceptance of these terms in their " & _
        "entirety.  From this point on anywhere in the document we state 'SOFTWARE APPLICATION' we are refering to our software called " & _
        "NetworkGazer." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "IMPORTANT - READ CAREFULLY: This ValnoTia End-User License Agreement ('EULA') is a legal agreement between you 'AN INDIVIDUAL " & _
        "OR, IF PURCHASED BY OR FOR AN ENTITY' and ValnoTia Software Inc. for the ValnoTia SOFTWARE APPLICATION identified above, " & _
        "which includes computer software and may include associated media, printed materials, and 'online' or electronic documentation " & _
        "('SOFTWARE APPLICATION'). The SOFTWARE APPLICATION also includes any updates and supplements to the original SOFTWARE " & _
        "APPLICATION provided to you by ValnoTia Software. Any software provided along with the SOFTWARE APPLICATION that is associated " & _
        "with a separate end-user license agreement is licensed to you under the terms of that license agreement. By installing, copying, " & _
        "downloading, accessing or otherwise using the SOFTWARE APPLICATION, you agree to be bound by the terms of this EULA. If you do " & _
        "not agree to the terms of this EULA, do not install or use the SOFTWARE APPLICATION. All sales are final without refund of the " & _
        "purchase price or any other cost associated with this product purchase, except where govered by limited warranty. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "SOFTWARE APPLICATION LICENSE" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "The SOFTWARE APPLICATION is protected by copyright laws and international copyright treaties, as well as other intellectual property " & _
        "laws and treaties. The SOFTWARE APPLICATION is licensed, not sold. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "1. GRANT OF LICENSE. This EULA grants you the following rights: " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "Applications Software. You may install, use, access, display, run, or otherwise interact with ('RUN') one copy of the SOFTWARE " & _
        "APPLICATION, or any prior version for the same operating system, on a single computer, workstation, terminal or other digital " & _
        "electronic device ('COMPUTER'). " & Chr(13) & Chr(10) & _
        "Storage/Network Use. You may also store or install a copy of the SOFTWARE APPLICATION on a storage device, such as a network " & _
        "server, used only to RUN the SOFTWARE APPLICATION on your other COMPUTERS over an internal network; however, you must acquire " & _
        "and dedicate a license for each separate COMPUTER on which the SOFTWARE APPLICATION is RUN from the storage device. A license " & _
        "for the SOFTWARE APPLICATION may not be shared or used concurrently on different COMPUTERS. " & Chr(13) & Chr(10) & _
        "Bulk Licenses. If this package is a ValnoTia Software Bulk License package, you may RUN additional copies of the SOFTWARE " & _
        "APPLICATION up to the number of 'Licensed Copies' you purchased. " & Chr(13) & Chr(10) & _
        "Reservation of Rights. All rights not expressly granted are reserved by ValnoTia Software Inc. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "2. SOFTWARE APPLICATION RIGHTS AND LIMITATIONS. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "Software Not for Resale. Let it be known each one of the products from ValnoTia Software are NOT FOR RESALE, including any software " & _
        "used for demonstration, test, or evaluation purposes and you may not resell, or otherwise transfer for value, the SOFTWARE " & _
        "APPLICATION. " & Chr(13) & Chr(10) & _
        "Limitations on Reverse Engineering, Decompilation, and Disassembly. You may not reverse engineer, decompile, or disassemble the " & _
        "SOFTWARE APPLICATION. " & Chr(13) & Chr(10) & _
        "Separation of Components. The SOFTWARE APPLICATION is licensed as a single product. Its component parts may not be separated for use " & _
        "on more than one COMPUTER. " & Chr(13) & Chr(10) & _
        "Trademarks. This EULA does not grant you any rights in connection with any trademarks or service marks of ValnoTia Software Inc. " & Chr(13) & Chr(10) & _
        "Rental. You may not rent, lease, or lend the SOFTWARE APPLICATION to anyone else. It is for the sole use of the original purchaser. " & Chr(13) & Chr(10) & _
        "Software Services Support. ValnoTia Software Inc. may provide you with software support services related to the SOFTWARE " & _
        "APPLICATION. Use of software support services is governed by the ValnoTia Software policies and programs described in the user " & _
        "manual, in 'online' documentation and/or in other ValnoTia Software-provided materials. Any supplemental software code provided to " & _
        "you as part of the software support services shall be considered part of the SOFTWARE APPLICATION and subject to the terms and " & _
        "conditions of this EULA. With respect to technical information you provide to ValnoTia Software as part of the Support Services, " & _
        "ValnoTia Software may use such information for its business purposes, including for product support and development. ValnoTia " & _
        "Software will not utilize such technical information in a form that personally identifies you. " & Chr(13) & Chr(10) & _
        "Software Transfer. The initial licensee of the SOFTWARE APPLICATION may NOT transfer any part of this EULA and/or SOFTWARE APPLICATION " & _
        "to another end user. " & Chr(13) & Chr(10) & _
        "Termination. Without prejudice to any other rights, ValnoTia Software Inc. may terminate this EULA if you fail to comply with the terms " & _
        "and conditions of this EULA. In such event, you must destroy all copies of the SOFTWARE APPLICATION and all of its component parts. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "LIABILITY DISCLAIMER. IN NO EVENT WILL WE BE LIABLE TO YOU FOR ANY INDIRECT, SPECIAL, INCIDENTAL, OR CONSEQUENTIAL DAMAGES " & _
        "(INCLUDING LOSS OF PROFITS) EVEN IF WE HAVE BEEN ADVISED OF THE POSSIBILITY OF SUCH DAMAGES." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "3. UPGRADES. If the SOFTWARE APPLICATION is labeled as an upgrade, you must be properly licensed to use a product identified by " & _
        "ValnoTia Software as being eligible for the upgrade in order to use the SOFTWARE APPLICATION. A SOFTWARE APPLICATION labeled as an " & _
        "upgrade replaces and/or supplements (and may disable) the product that formed the basis for your eligibility for the upgrade. You may " & _
        "use the resulting upgraded product only in accordance with the terms of this EULA. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "4. COPYRIGHT. All title and copyrights in and to the SOFTWARE APPLICATION (including but not limited to any images, photographs, " & _
        "animations, video, audio, and text incorporated into the SOFTWARE APPLICATION), the accompanying printed materials, and any copies " & _
        "of the SOFTWARE APPLICATION are owned by ValnoTia Software or its suppliers. All title and intellectual property rights in and to " & _
        "the content which may be accessed through use of the SOFTWARE APPLICATION is the property of the respective content owner and may " & _
        "be protected by applicable copyright or other intellectual property laws and treaties. This EULA grants you no rights to use such " & _
        "content. If this SOFTWARE APPLICATION contains documentation which is provided only in electronic form, you may print one copy of " & _
        "such electronic documentation. You may not copy the printed materials accompanying the SOFTWARE APPLICATION." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "5. SOFTWARE MEDIUM. You may receive the SOFTWARE APPLICATION in more than one medium. Regardless of how (whether by CD or " & _
        "Electronic Form) you receive the product, you may use only one medium that is appropriate for your single COMPUTER per valid license. " & _
        "You may not RUN the other medium on another COMPUTER. " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "6. BACKUP COPY. After installation of one copy of the SOFTWARE APPLICATION pursuant to this EULA, you may keep the original media on " & _
        "which the SOFTWARE APPLICATION was provided by ValnoTia Software Inc. solely for backup or archival purposes. If the original media is " & _
        "required to use the SOFTWARE APPLICATION on the COMPUTER, you may make one copy of the SOFTWARE APPLICATION solely for backup or " & _
        "archival purposes. Except as expressly provided in this EULA, you may not otherwise make copies of the SOFTWARE APPLICATION or the " & _
        "printed material accompanying the SOFTWARE APPLICATION." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "7. U.S. GOVERNMENT RESTRICTED RIGHTS. The SOFTWARE APPLICATION and materials " & _
        "on this Site are provided with 'RESTRICTED RIGHTS.' RIGHTS RESERVED UNDER THE COPYRIGHT LAWS OF THE UNITED STATES. Use, duplication, " & _
        "or disclosure by the U.S. Government in a transaction subject to the Federal Acquisition Regulations with Restricted Rights. The " & _
        "Government's rights to use, modify, reproduce, release, perform, display or disclose are restricted by paragraph (b)(3) of the Rights " & _
        "in Noncommercial Computer Software and Noncommercial Computer Software Documentation clause at DFAR 252.227-7014 (Jun 1995), and the " & _
        "other restrictions and terms in paragraph (g)(3)(i) of Rights in Data-General clause at FAR 52.227-14, Alternative III (Jun 87) " & _
        "and paragraph (c)(2) of the Commercial Computer Software-Restricted Rights clause at FAR 52.227-19 (Jun 1987)." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "8. EXPORT RESTRICTIONS. The following terms apply: You agree that you will not export or re-export the SOFTWARE APPLICATION, any " & _
        "part thereof, or any process or service that is the direct product of the SOFTWARE APPLICATION (the foregoing collectively referred " & _
        "to as the 'Restricted Components'), to any country, person or entity subject to U.S. export restrictions. You specifically agree not " & _
        "to export or re-export any part of THE SOFTWARE prohibited by any federal agency of the U.S. government. You warrant and represent that " & _
        "neither the US Department of Commerce's Bureau of Export Administration (BXA) nor any other U.S. federal agency has suspended, revoked " & _
        "or denied your export privileges." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "MISCELLANEOUS" & Chr(13) & Chr(10) & _
        "If you acquired this SOFTWARE APPLICATION in the United States, this EULA is governed by the laws of the State of " & _
        "Missouri. If you acquired this SOFTWARE APPLICATION in Canada, unless expressly prohibited by local law, this EULA is governed by " & _
        "the laws in force in the Province of Ontario, Canada; and, in respect of any dispute which may arise hereunder, you consent to the " & _
        "jurisdiction of the federal and provincial courts sitting in Toronto, Ontario. If this SOFTWARE APPLICATION was acquired outside the " & _
        "United States, then local law may apply. Should you have any questions concerning this EULA, or if you desire to contact ValnoTia " & _
        "Software Inc." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "LIMITED WARRANTY" & Chr(13) & Chr(10) & _
        "LIMITED WARRANTY FOR SOFTWARE FURNISHED TO BE ERROR-FREE, WITHOUT DEFECTS DONE BY ANY " & _
        "VALNOTIA SOFTWARE PERSONNEL, WE ACKNOWLEDGE NO WARRANTY IF SOFTWARE IS EFFECTED BY A CHANGE IN " & _
        "THE MICROSOFT .NET FRAMEWORK.  MICROSOFT DOES CONTAIN ALL RIGHTS OF CHANGING THE .NET FRAMEWORK AT ANY " & _
        "TIME WITHOUT WARNING, WHICH MAY AFFECT HOW ANY SOFTWARE PURCHASED MAY ACT. THIS LIMITED WARRANTY PERTAINS " & _
        "TO ALL SOFTWARE OBTAINED BOTH IN AND OUTSIDE THE UNITED STATES FOR A 15 DAY PERIOD.  THE LIMITED WARRANTY " & _
        "BEGINS THE DAY YOU REGISTER THIS SOFTWARE APPLICATION AND RECEIVE THE PRODUCT ACTIVATION KEY. THERE IS NO " & _
        "WARRANTY FOR ANY UNREGISTERED COPIES OF THE SOFTWARE APPLICATION. WE WILL MAKE EVERY ATTEMPT TO CORRECT " & _
        "ANY UNFORESEEN PROBLEMS TO THE BEST OF OUR ABILITY. IF FOR ANY REASON WE CAN NOT RESOLVE THE ISSUE WE WILL " & _
        "REFUND THE AMOUNT PAID BY YOU TO VALNOTIA SOFTWARE.  THIS AMOUNT IS THE PURCHASE PRICE MINUS ANY COST " & _
        "ACCRUED BY VALNOTIA SOFTWARE TO GET THE PRODUCT TO YOU." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "NO OTHER WARRANTIES." & Chr(13) & Chr(10) & _
        "To the maximum extent permitted by applicable " & _
        "law, ValnoTia and its suppliers disclaim all other warranties and conditions, either express or implied, including, but not limited to, " & _
        "implied warranties of merchantability, fitness for a particular purpose, title, and non-infringement, with regard to the SOFTWARE " & _
        "APPLICATION, and the provision of or failure to provide Support Services. This limited warranty gives you specific legal rights. You " & _
        "may have others, which vary from state and/or jurisdiction to state and/or jurisdiction." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "LIMITATION OF LIABILITY." & Chr(13) & Chr(10) & _
        "To the maximum extent permitted by applicable " & _
        "law, in no event shall ValnoTia or its suppliers be liable for any special, incidental, indirect, or consequential damages whatsoever " & _
        "(including, without limitation, damages for loss of business profits, business interruption, loss of business information, or any other " & _
        "pecuniary loss) arising out of the use of or inability to use the SOFTWARE APPLICATION or the provision of or failure to provide Support " & _
        "Services, even if ValnoTia has been advised of the possibility of such damages. In any case, ValnoTia's entire liability under any " & _
        "provision of this EULA shall be limited to the amount actually paid by you to Valnotia Software for the SOFTWARE APPLICATION. This " & _
        "amount is the purchase price minus any cost accrued by Valnotia Software to get the product to you. Because some states and " & _
        "jurisdictions do not allow the exclusion or limitation of liability, the above limitation may not apply to you." 
        ' Done after the text is assigned, so the requested focus lands on Button3 rather than on
        ' the first control in tab order, such as the long text box. Focus() returns a Boolean
        ' that is ignored here, so nothing reacts if the request does not take effect.
        Me.Button3.Focus()
    End Sub

    ''' <summary>
    ''' Records acceptance and dismisses the window. It sets three fields on the shared cReg object
    ''' and then closes the form. Anything the assignments start finishes before Close runs, because
    ''' all of it happens on the same call path.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The With block means each .member below refers to cReg, the field created with the form.
        ' It is not a new instance, so whatever state cRegistry2 keeps from these assignments
        ' stays on that one object until the form is disposed.
        With cReg
            ' A backslash-separated path string naming where the acceptance is stored. Any other
            ' code that looks for the acceptance must use this exact string, so a change here must
            ' be matched there.
            .sectionKey = "Software\NetworkGazerActI"
            ' The name under which the acceptance is kept inside the section above. Like the
            ' section key, it has to match exactly wherever the acceptance is read back.
            .valueKey = "AcceptEULA"
            ' Assigned last, after both keys, so the section and the name are already on cReg when
            ' the value arrives. Keep this order if more fields are added. "User_Accepts" is the
            ' literal marker stored for acceptance, and a reader checking for acceptance would
            ' compare against this exact text.
            .value = "User_Accepts"
        End With
        ' Closes the form only after all three assignments have run. If Close were moved above the
        ' With block, the window would close first and the handler would still go on to the
        ' assignments, but anything that reacts to the form closing would run before the
        ' acceptance was set.
        Me.Close()
    End Sub
End Class
