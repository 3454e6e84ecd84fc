-- The queue of emails that wait to be sent, read and purged by the Queued Emails page.
CREATE TABLE IF NOT EXISTS QueuedEmails (
    EmailDate timestamp NOT NULL DEFAULT now(),
    Category text NOT NULL DEFAULT '',
    ToEmailAddress text NOT NULL DEFAULT '',
    ToFirstName text NOT NULL DEFAULT '',
    PasswordList text NOT NULL DEFAULT '',
    PasswordTitle text NOT NULL DEFAULT '',
    FromFirstName text NOT NULL DEFAULT '',
    FromSurname text NOT NULL DEFAULT ''
);
