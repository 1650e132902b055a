// Shared script of the admin pages: the "Saving..." notice and the page's client validation.

function ShowSaving() {
    var notice = document.getElementById("savingNotice");
    if (!notice) {
        notice = document.createElement("div");
        notice.id = "savingNotice";
        notice.textContent = "Saving...";
        notice.style.cssText = "position: fixed; top: 40%; left: 45%; padding: 10px 20px; background: #fff; border: 1px solid #999;";
        document.body.appendChild(notice);
    }
    notice.style.display = "";
}

function CloseSaving() {
    var notice = document.getElementById("savingNotice");
    if (notice) notice.style.display = "none";
}

// Runs the page's validators, whose summary shows what is wrong, and answers whether all passed.
function checkPageValid() {
    return typeof Page_ClientValidate != "function" || Page_ClientValidate();
}
